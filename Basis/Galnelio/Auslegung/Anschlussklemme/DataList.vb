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
    End Class

End Namespace
