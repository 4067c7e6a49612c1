Partial Public Class DaecherListe

    ' Used by ModPVscout.47: the key under which the modules of a roof stand in the sorted
    ' string wiring of the combination (Dachzeichnung.erzeugeStrangVerschaltungKombinationsDetails keys it by
    ' the terminals' InterneVerschaltungsIndex, one internal wiring per roof: 0 for the first roof). The caller
    ' has just reset the roof's strings (its modules' string number is -1), so the key is the roof's place in
    ' the list; a roof not in the list gives the string number as before.
    Public Function getStrangIndex(ByVal p_StringNummer As Integer, ByVal p_DachID As Integer) As Integer
        ' m_Elemente, not Item/Count: those sort the list, and the caller is enumerating it.
        If m_Elemente IsNot Nothing Then
            For i As Integer = 0 To m_Elemente.Count - 1
                If m_Elemente(i) IsNot Nothing AndAlso m_Elemente(i).ID = p_DachID Then Return i
            Next
        End If
        Return p_StringNummer
    End Function

End Class
