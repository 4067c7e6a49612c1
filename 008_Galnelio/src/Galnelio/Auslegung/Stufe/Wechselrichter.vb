' Holds the inverter stage record: the inverter article plus an array of its inputs, each an
' Anschlussklemme.Data. Every read of the inputs checks for a missing array, an index out of range
' and empty slots, so callers get Nothing or 0 instead of an exception.
Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Wechselrichter-Stufe für die Auslegung: der Wechselrichter und seine Eingänge
    ''' (die Anschlussklemmen der Verschaltung), wie der DC-Plan sie zeichnet.
    ''' </summary>
    Public Class Wechselrichter
        Inherits Base
        Public Property Artikel As Global.PVscout.Artikel.Wechselrichter
        Public Property Eingaenge As Galnelio.Auslegung.Anschlussklemme.Data()

        Public ReadOnly Property Eingang(ByVal p_Index As Integer) As Galnelio.Auslegung.Anschlussklemme.Data
            Get
                ' With three inputs, index 3 or -1 gives Nothing rather than an
                ' IndexOutOfRangeException; a slot that is itself Nothing is returned as Nothing
                ' too.
                If Eingaenge Is Nothing OrElse p_Index < 0 OrElse p_Index >= Eingaenge.Length Then Return Nothing
                Return Eingaenge(p_Index)
            End Get
        End Property

        ''' <summary>Die Eingänge, an denen Stränge liegen.</summary>
        Public ReadOnly Property AnzahlBelegteEingaenge As Integer
            Get
                Dim summe As Integer = 0
                If Eingaenge Is Nothing Then Return summe
                For Each eingangKlemme As Galnelio.Auslegung.Anschlussklemme.Data In Eingaenge
                    ' An input counts only when strings times modules per string is not zero, so 2
                    ' strings with 0 modules per string do not count.
                    If eingangKlemme IsNot Nothing AndAlso eingangKlemme.AnzStrings * eingangKlemme.AnzModuleProString <> 0 Then summe += 1
                Next
                Return summe
            End Get
        End Property

        ''' <summary>Module je Strang: die des ersten belegten Eingangs, 0 ohne.</summary>
        Public ReadOnly Property AnzahlModuleProStrang As Integer
            Get
                If Eingaenge Is Nothing Then Return 0
                For Each eingangKlemme As Galnelio.Auslegung.Anschlussklemme.Data In Eingaenge
                    ' Only the first input with at least one string is read; later inputs are
                    ' never compared, and one with strings but 0 modules per string ends the
                    ' search with 0.
                    If eingangKlemme IsNot Nothing AndAlso eingangKlemme.AnzStrings > 0 Then Return eingangKlemme.AnzModuleProString
                Next
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Exposes the article as Object, the same form in which the other stages give their Wert.
        ''' </summary>
        Public ReadOnly Property Wert As Object
            Get
                Return Artikel
            End Get
        End Property
    End Class

End Namespace
