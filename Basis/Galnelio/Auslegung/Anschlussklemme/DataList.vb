Namespace Galnelio.Auslegung.Anschlussklemme

    ''' <summary>
    ''' Datensatz der Anschlussklemmen eines Wechselrichters für die Auslegung.
    ''' </summary>
    Public Class DataList
        Public Property ArrAnschlussklemmen As Data()

        ''' <summary>Summe der Module aller Klemmen (Stränge mal Module je Strang).</summary>
        Public Function getAnzahlModule() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing Then summe += klemme.AnzStrings * klemme.AnzModuleProString
            Next
            Return summe
        End Function

        ''' <summary>Summe der Stränge aller Klemmen.</summary>
        Public Function getAnzahlStraenge() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing Then summe += klemme.AnzStrings
            Next
            Return summe
        End Function

        ''' <summary>Die Stränge, die zu den Modulen zu verkabeln sind (eine Strecke je Strang).</summary>
        Public ReadOnly Property Anzahl As Integer
            Get
                Return getAnzahlStraenge()
            End Get
        End Property

        ''' <summary>
        ''' Wie viele der Strecken auf welche Anschlussklemme (ASK) fallen; Nothing, solange keine
        ''' nachträgliche Verteilung gesetzt ist: dann geht Strecke i auf die ASK i.
        ''' </summary>
        Public Property ListStrangVerteilung As List(Of Integer)

        Public Function getListStrangVerteilung() As List(Of Integer)
            Return ListStrangVerteilung
        End Function

        ''' <summary>Die belegten Eingänge (Klemmen mit Strängen) des Generators.</summary>
        Public Function getAnzahlEingaenge() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.AnzStrings > 0 Then summe += 1
            Next
            Return summe
        End Function

        ''' <summary>Die Stränge am MPP-Tracker p_MPPT; ohne Tracker (-1) alle Stränge.</summary>
        Public Function getStringanzahl(Optional ByVal p_MPPT As Integer = -1) As Integer
            If p_MPPT < 0 Then Return getAnzahlStraenge()
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.MPPT = p_MPPT Then summe += klemme.AnzStrings
            Next
            Return summe
        End Function
    End Class

End Namespace
