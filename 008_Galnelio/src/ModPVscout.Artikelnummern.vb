' Die Artikelnummer in der Schreibweise einer Nummernart für Exporte (Galnelio.ERP.OrderData).
Partial Public Module ModPVscout

    ''' <summary>
    ''' Die Artikelnummer in der Schreibweise der Nummernart; keine Nummer gibt einen leeren Text.
    ''' </summary>
    Public Function CStrNull(ByVal p_Artikelnummer As String, ByVal p_Typ As Galnelio.ERP.OrderData.enumArtNrTypen) As String
        If p_Artikelnummer Is Nothing Then Return String.Empty
        Return Galnelio.ERP.OrderData.convertArtikelNr(p_Artikelnummer, p_Typ)
    End Function

End Module
