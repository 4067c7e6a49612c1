' The lookup of the GarleRen module assigned to a PV module, which the module choice (FrmAuswahlModul) and
' the Welvotia GarleRen mounting screen ask for: the assignment table (PV article number -> GarleRen
' module) that get_GarleRen_PVscout_Zuordnung_aus_CSV reads.
Partial Module ModDatenbankGarleRen

    ''' <summary>
    ''' The GarleRen module assigned to the PV module with this article number, Nothing if the table
    ''' assigns none.
    ''' </summary>
    Public Function holeGarleRenModul(ByVal p_Artikelnummer As String) As GarleRenModul
        If p_Artikelnummer Is Nothing Then Return Nothing
        Dim zuordnung As Dictionary(Of String, GarleRenModul) = get_GarleRen_PVscout_Zuordnung_aus_CSV()
        If zuordnung Is Nothing OrElse Not zuordnung.ContainsKey(p_Artikelnummer) Then Return Nothing
        Return zuordnung(p_Artikelnummer)
    End Function

    ''' <summary>The GarleRen module assigned to the PV module with this article number (holeGarleRenModul).</summary>
    Public Function findeModul(ByVal p_Artikelnummer As String) As GarleRenModul
        Return holeGarleRenModul(p_Artikelnummer)
    End Function

End Module
