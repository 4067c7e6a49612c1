Namespace Galnelio.Auslegung.Anschlussklemme

    Partial Public Class DataList

        ' Geschrieben nach dem Aufrufer (008 GUI/Auslegung/UserPVGeneratorInfo, updateInfos): die Stränge und
        ' Module der Klemmen, die auf einem Dach liegen (InterneVerschaltungsIndex nennt das Dach der Klemme).

        ''' <summary>Die Stränge der Klemmen auf dem Dach p_DachID (p_Verschaltung: die Verschaltung der Klemmen).</summary>
        Public Function getAnzahlStraengeProDach(ByVal p_DachID As Integer, ByVal p_Verschaltung As Object) As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.InterneVerschaltungsIndex = p_DachID Then summe += klemme.AnzStrings
            Next
            Return summe
        End Function

        ''' <summary>Die Module der Klemmen auf dem Dach p_DachID (Stränge mal Module je Strang).</summary>
        Public Function getAnzahlModuleProDach(ByVal p_DachID As Integer) As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.InterneVerschaltungsIndex = p_DachID Then summe += klemme.AnzStrings * klemme.AnzModuleProString
            Next
            Return summe
        End Function

    End Class

End Namespace
