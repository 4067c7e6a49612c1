Namespace Galnelio.ACAnschlussPlan

' Die Werte einer Unterverteilung, die die Seite des AC-Anschlussplans (GUI/ACAnschlussplan) liest
' und setzt.
Partial Public Class ItemUnterverteilung

    ''' <summary>Nennstrom des Überstromschutzes; -1 heißt: noch nicht gesetzt (die Seite setzt dann den Standardwert des Plans).</summary>
    Public Property UeberstromschutzNennstrom As Decimal = -1D

    ''' <summary>Nennstrom des Trennschalters; -1 heißt: noch nicht gesetzt.</summary>
    Public Property TrennschalterNennstrom As Decimal = -1D

    ''' <summary>Typ des Überstromschutzes, wie ihn die Auswahl der Seite nennt (Nothing: keiner gewählt).</summary>
    Public Property UeberstromschutzTyp As String

    ''' <summary>Typ des Trennschalters, wie ihn die Auswahl der Seite nennt (Nothing: keiner gewählt).</summary>
    Public Property TrennschalterTyp As String

    ''' <summary>Anzahl der Phasen, an die die Unterverteilung angeschlossen ist.</summary>
    Public Property Phasenanzahl As Integer = 3

    Public Property L1 As Boolean
    Public Property L2 As Boolean
    Public Property L3 As Boolean

    ''' <summary>Spannungsfall der Leitung zur Unterverteilung (%).</summary>
    Public ReadOnly Property SpannungsfallUV As Decimal
        Get
            Return Spannungsabfall_prozent
        End Get
    End Property

End Class

End Namespace
