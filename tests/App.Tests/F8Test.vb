Imports System.Reflection
Imports Xunit

''' <summary>
''' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt): die Suche der Kopierseite (FrmPVModule.6).
''' </summary>
Public Class F8Test

    ''' <summary>
    ''' Enter im Suchfeld der Kopierseite sucht in den mitgelieferten Modulen: die Kopierliste zeigt nur das Modul,
    ''' dessen Hersteller den Suchtext enthält.
    ''' </summary>
    <Fact>
    Public Sub SucheKopierseite_ZeigtNurTreffer()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New W20Startzustand()
        Dim l_Frm As FrmPVModule = Nothing
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Dim l_Mitgeliefert As New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul() With {.Artikelnummer = "F8-1", .Hersteller = "Alphasol"},
                New Galnelio.Artikel.PVModul() With {.Artikelnummer = "F8-2", .Hersteller = "Betawatt"}}
            l_Frm = New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul), l_Mitgeliefert, New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
            l_Frm.Show()
            Assert.Equal(2, l_Frm.lvListeCopy.Items.Count)

            l_Frm.upSuche.tb_Suchobjekt.Text = "watt"
            GetType(System.Windows.Forms.Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm.upSuche.tb_Suchobjekt, {New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Enter)})

            Assert.Equal(1, l_Frm.lvListeCopy.Items.Count)
            Assert.Equal("Betawatt", l_Frm.lvListeCopy.Items(0).SubItems(2).Text)
        Finally
            If l_Frm IsNot Nothing Then l_Frm.Dispose()
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

End Class
