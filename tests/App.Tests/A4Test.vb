Imports System.Drawing
Imports Xunit

''' <summary>
''' Wave 13b (a4): der Schritt "Benutzermodule" (FrmAuswahlModul) übernimmt mit OK das gewählte Modul.
''' </summary>
Public Class A4Test

    ''' <summary>
    ''' Auf der Seite "Dachmaße" den Dialog öffnen, wie UserSubNavItem.SetActive ihn anlegt, ein Modul wählen, OK:
    ''' das Modul steht auf dem Dach der Zeichnung (vorher hing OKButton_Click an nichts, las das Hauptfenster aus
    ''' Me.Parent, bei einem Fenster immer Nothing, und LesePVModulDatenVonGui hatte keinen Empfänger).
    ''' </summary>
    <Fact>
    Public Sub Benutzermodule_OK_legt_das_Modul_aufs_Dach()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Try
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Pmpp_W = 400, .Aktiv = True}})
            zweite.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
            Using l_Start As New W18Start()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                    daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                        New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                        New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                        New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                        New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                    seite.Roof1.setDaten(daten)
                    seite.importDatenAusDatenDachzeichnung(daten)

                    Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Benutzermodule")
                    Using dialog As FrmAuswahlModul = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, False), FrmAuswahlModul)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        dialog.comboModul.SelectedIndex = 0
                        Dim gewaehlt As Galnelio.Artikel.PVModul = dialog.getPVModul()

                        DirectCast(dialog.Controls.Find("buFrmBaseOk", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()

                        Assert.Equal("Hersteller A", DirectCast(seite.Roof1.DatenZeichnung.PVModul, Galnelio.Artikel.PVModul).Hersteller)
                        Assert.Equal(gewaehlt, hauptfenster.PVModul)
                    End Using
                End Using
            End Using
        Finally
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

End Class
