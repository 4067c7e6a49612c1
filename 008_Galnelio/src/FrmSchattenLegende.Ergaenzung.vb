Partial Public Class FrmSchattenLegende

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (GUI/PVGenerator/UserMenuDachzeichnung.8): die Legende als Fenster im Menü der
    ''' Dachzeichnung, mit Titel, mit den fünf Schattenfarben der Einstellungen; die Zeilen der Sonnenstände sehr hoch
    ''' bis niedrig (Winkel 30°, 45°, 60°, 75°) stehen darin, wenn ihr Schalter gesetzt ist, alle nur, wenn die Legende
    ''' gezeigt werden soll.
    ''' </summary>
    Public Sub New(ByVal p_Caption As String, ByVal p_ShowLegende As Boolean, ByVal p_Winkel30 As Boolean, ByVal p_Winkel45 As Boolean, ByVal p_Winkel60 As Boolean, ByVal p_Winkel75 As Boolean)
        Me.New(ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrHoch, ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandHoch,
               ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNormal, ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNiedrig,
               ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrNiedrig)
        ' Der Aufrufer legt die Legende in seine Steuerelemente.
        Me.TopLevel = False
        Me.Title = p_Caption
        Dim zeigen As Boolean() = {p_Winkel30, p_Winkel45, p_Winkel60, p_Winkel75, True}
        Dim zeilen As System.Windows.Forms.Control()() = {New System.Windows.Forms.Control() {Me.labFarbe1, Me.panFarbe1}, New System.Windows.Forms.Control() {Me.labFarbe2, Me.panFarbe2},
            New System.Windows.Forms.Control() {Me.labFarbe3, Me.panFarbe3}, New System.Windows.Forms.Control() {Me.labFarbe4, Me.panFarbe4}, New System.Windows.Forms.Control() {Me.labFarbe5, Me.panFarbe5}}
        For i As Integer = 0 To zeilen.Length - 1
            For Each l_Steuerelement As System.Windows.Forms.Control In zeilen(i)
                l_Steuerelement.Visible = p_ShowLegende AndAlso zeigen(i)
            Next
        Next
    End Sub

End Class
