Partial Public Module ModLizenz

    ''' <summary>
    ''' True, wenn keine der Angaben fehlt, mit denen sich die Lizenz beim Server prüfen lässt
    ''' (008 FrmInternetUpdate.4 prüft nur dann).
    ''' </summary>
    Public Function isLizenzdatenVollstaendig(ByVal p_Kundennummer As String, ByVal p_Seriennummer As String, ByVal p_Produktcode As String,
                                              ByVal p_Rechnerkennung As String, ByVal p_Freischaltcode As String) As Boolean
        For Each angabe As String In {p_Kundennummer, p_Seriennummer, p_Produktcode, p_Rechnerkennung, p_Freischaltcode}
            If String.IsNullOrEmpty(angabe) Then Return False
        Next
        Return True
    End Function

End Module
