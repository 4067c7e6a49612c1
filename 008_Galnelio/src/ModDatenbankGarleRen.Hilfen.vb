' Helpers that the bracket lookup of ModDatenbankGarleRen (getDatabaseBuegelWelvotia) calls: whether a bracket
' of the database is a current one, and the entry of an error in the trace log; the links and the picture the
' module choice (FrmAuswahlModul) shows for a GarleRen module.
Partial Module ModDatenbankGarleRen

    ''' <summary>
    ''' The marker that the module assignment wraps external modules' IDs in and appends to a framed
    ''' module's article number; a key, holding its own name.
    ''' </summary>
    Friend Const c_PVScoutMissingValue As String = "c_PVScoutMissingValue"

    ''' <summary>
    ''' The type texts a flashing built in place of a missing database entry is named with
    ''' (getDatabaseSeitenBlecheObenWelvotia): text keys, each holding its own name.
    ''' </summary>
    Private Const BL_Obenblech As String = "BL_Obenblech"
    Private Const BL_Endblech As String = "BL_Endblech"
    Private Const BL_Firstblech As String = "BL_Firstblech"
    Private Const BL_Dichthand As String = "BL_Dichthand"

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

    ''' <summary>
    ''' The maker's link, the datasheet link, the 3D picture link and the top-view picture that the module
    ''' choice shows for a GarleRen module. The module table (get_GarleRen_Module) has no columns for them,
    ''' so they keep what is set and are empty otherwise.
    ''' </summary>
    Partial Friend Class GarleRenModul
        Public Property link_Hersteller As String
        Public Property link_Internetdatenblatt As String
        Public Property link_Modulbild3D As String
        Public Property Modulbild As System.Drawing.Image
    End Class

End Module
