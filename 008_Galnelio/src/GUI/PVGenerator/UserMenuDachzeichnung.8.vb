' Keeps the shadow-legend menu in step with the application settings and toggles a legend dialog.
' When the dropdown opens, each item's check mark is refreshed from a setting through
' GetCheckedState. The click handler builds the dialog on demand, and its closing handler detaches
' and discards it, so the next click builds a fresh one.
Imports Galnelio.CAD
Imports Galnelio.Controls.Menue
Imports Galnelio.Core.GUI

Namespace GUI.PVGenerator
Partial Public Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame


#Region "Event Handler"

    Private Sub tsmiLegendeSchatten_DropDownOpening(sender As System.Object, e As System.EventArgs)


        ' Runs on every opening, so the marks reflect settings changed since the menu was last
        ' shown.
        Me.tsmiSchattenLegendeAnzeigen.Checked = Me.GetCheckedState(ModPVscout.g_SettingsApplication.ShowLegendeSchattenanalyse)
        Me.tsmiSchattenSehrHoch.Checked = Me.GetCheckedState(ModPVscout.g_SettingsApplication.SchattenWinkel30)
        Me.tsmiSchattenHoch.Checked = Me.GetCheckedState(ModPVscout.g_SettingsApplication.SchattenWinkel45)
        Me.tsmiSchattenNormal.Checked = Me.GetCheckedState(ModPVscout.g_SettingsApplication.SchattenWinkel60)
        Me.tsmiSchattenNiedrig.Checked = Me.GetCheckedState(ModPVscout.g_SettingsApplication.SchattenWinkel75)

    End Sub

    Private Sub tsmiSchattenLegendeAnzeigen_Click(sender As Object, e As System.EventArgs)
        ' The dialog is built only when none exists, and its constructor receives the current
        ' settings.
        If m_dlgSchattenLegende Is Nothing Then
            m_dlgSchattenLegende = New FrmSchattenLegende(CStr(Galnelio.Sprache.Sprache.GetText("FormSchattenLegende.Caption")), ModPVscout.g_SettingsApplication.ShowLegendeSchattenanalyse, ModPVscout.g_SettingsApplication.SchattenWinkel30, ModPVscout.g_SettingsApplication.SchattenWinkel45, ModPVscout.g_SettingsApplication.SchattenWinkel60, ModPVscout.g_SettingsApplication.SchattenWinkel75)
            Me.Controls.Add(m_dlgSchattenLegende)
            AddHandler m_dlgSchattenLegende.FormClosing, AddressOf m_dlgSchattenLegende_FormClosing
        End If

        If m_dlgSchattenLegende.Visible Then
            m_dlgSchattenLegende.Close()
        Else
            m_dlgSchattenLegende.Show()
        End If
    End Sub

    Private Sub m_dlgSchattenLegende_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        ' Unhooking and clearing the field make the next click create a new dialog instead of
        ' reusing a closed one.
        RemoveHandler m_dlgSchattenLegende.FormClosing, AddressOf m_dlgSchattenLegende_FormClosing

        Me.Controls.Remove(m_dlgSchattenLegende)

        m_dlgSchattenLegende = Nothing
    End Sub
#End Region

End Class
End Namespace
