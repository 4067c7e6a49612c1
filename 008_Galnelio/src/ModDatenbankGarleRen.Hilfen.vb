' Helpers that the bracket lookup of ModDatenbankGarleRen (getDatabaseBuegelWelvotia) calls: whether a bracket
' of the database is a current one, and the entry of an error in the trace log.
Partial Module ModDatenbankGarleRen

    ''' <summary>
    ''' Whether a bracket of the database is current, that is still available (istVerfuegbar), so that
    ''' the lookup never hands out a discontinued one.
    ''' </summary>
    Private Function istAktuellerGarlerenBuegel(ByVal p_Buegel As Welvotia.Artikel.Buegel) As Boolean
        Return ModPVscout.istVerfuegbar(p_Buegel)
    End Function

    ''' <summary>
    ''' Writes an error of the database lookup to the trace log.
    ''' </summary>
    Private Sub addFehlerLog(ByVal p_Text As String)
        Trace.TraceError(p_Text)
    End Sub

End Module
