Namespace Galnelio.Auslegung.Anschlussklemme

    ''' <summary>
    ''' Datensatz einer Anschlussklemme für die Auslegung: Stränge, Module je Strang, MPP-Tracker,
    ''' Lage (Neigung, Ausrichtung) und Modul.
    ''' </summary>
    Public Class Data
        Public Property AnzModuleProString As Integer
        Public Property AnzStrings As Integer
        Public Property Ausrichtung As Double
        Public Property Neigung As Double
        Public Property InterneVerschaltungsIndex As Integer
        Public Property MPPT As Integer
        Public Property PVModul As Object

        ''' <summary>
        ''' Die Stelle der Klemme in den Eingängen der Verschaltung, ihr MPP-Tracker, unter der die Verkabelung
        ''' (ModPVscout.55) Lage und Modul der Klemme nachschlägt. Geschrieben aus den Aufrufern.
        ''' </summary>
        Public ReadOnly Property ArrayIndex As Integer
            Get
                Return MPPT
            End Get
        End Property

        ''' <summary>Das Modul der Klemme unter dem Namen, unter dem die Auslegungszeile es liest.</summary>
        Public ReadOnly Property Modul As Object
            Get
                Return PVModul
            End Get
        End Property

        ''' <summary>Das Element an der Klemme (das Modul), wie der Tooltip des Generators es liest.</summary>
        Public ReadOnly Property Element As Object
            Get
                Return PVModul
            End Get
        End Property

        ''' <summary>
        ''' Spannungsabfall und Wirkwiderstand der Leitung an der Klemme, wie die Spannungsfall-Rechnung
        ''' der Verkabelung (ModPVscout.54) sie liest; 0, solange sie keiner setzt.
        ''' </summary>
        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegungItem.15.vb): der Tooltiptext
        ' der Klemme, den die Auslegung setzt.
        Public Property ToolTippText As String = String.Empty

        ''' <summary>Die Belegung der Klemme als Text: Stränge x Module je Strang (z. B. "2 x 12").</summary>
        Public Function getBeschreibung() As String
            Return AnzStrings.ToString() & " x " & AnzModuleProString.ToString()
        End Function

        Public Property Spannungsabfall As Decimal
        Public Property Wirkwiederstand As Decimal

        ''' <summary>Module je Strang der Klemme, wie der DC-Plan einen Wechselrichtereingang liest.</summary>
        Public ReadOnly Property AnzahlModule As Integer
            Get
                Return AnzModuleProString
            End Get
        End Property

        ''' <summary>Die Stränge an der Klemme (ein Wechselrichtereingang, eine Stranggruppe).</summary>
        Public ReadOnly Property AnzahlStraenge As Integer
            Get
                Return AnzStrings
            End Get
        End Property
    End Class

End Namespace
