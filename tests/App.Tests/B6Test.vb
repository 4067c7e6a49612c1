Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Seite Verkabelung (20 Module zu 400 W, wie Z7Test): der Kabeldialog der Strecke Wechselrichter -
''' PV-Module zeigt je Strecke aus Meterware eine Zeile (Länge frei, Querschnitt, Kabeltyp), die
''' Steuerelemente in ihren Zellen.
''' </summary>
Public Class B6Test

    Private Shared Sub plane(ByVal p_Pruefe As Action(Of FrmMain))
        Dim plane As MethodInfo = GetType(Z7Test).GetMethod("planeBisVerkabelung", BindingFlags.NonPublic Or BindingFlags.Static)
        plane.Invoke(Nothing, New Object() {False, p_Pruefe})
    End Sub

    <Fact>
    Public Sub Kabeldialog_zeigt_Zeilen_fuer_Meterware()
        plane(Sub(hauptfenster As FrmMain)
                  Dim zeile As GUI.Auslegung.UserVerkabelungitem = X17Test.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                  Dim dialog As FrmVerkabelung = Nothing
                  Dim strecken As Verkabelung.StreckeList = Nothing
                  Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                      Sub(u, k, liste, s, e, modulVerluste, kabelVerluste, v)
                          strecken = liste
                          dialog = New FrmVerkabelung(hauptfenster, u, k, liste, modulVerluste, kabelVerluste, v)
                      End Sub)
                  hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)
                  Try
                      Dim liste As Galnelio.Controls.ListView = dialog.lvKabelstrecken
                      Assert.Equal(strecken.Count, liste.Items.Count)
                      Assert.True(liste.Items.Count > 0)
                      ' Gezeigt steht die Länge (Meterware: ein Textfeld mit der Länge der Strecke) in ihrer Zelle.
                      dialog.Show()
                      For i As Integer = 1 To 10
                          System.Windows.Forms.Application.DoEvents()
                      Next
                      Dim laenge As System.Windows.Forms.Control = liste.GetEmbeddedControl(GUI.Auslegung.RESOURCES.GUI_CONST.txtEinfacheLaengeID & "0").Control
                      Assert.IsType(Of Galnelio.Controls.TextBoxMaskedLanguage)(laenge)
                      Assert.Equal("10", laenge.Text)
                      Assert.Equal(liste.Items(0).SubItems(1).Bounds.Location, laenge.Location)
                  Finally
                      dialog.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' Der Menüpunkt der Strecke öffnet den Dialog (ShowDialog); eine Länge von 25 m in der ersten
    ''' Zeile und OK schreiben die Strecken in die Verkabelung der gewählten Kombination.
    ''' </summary>
    <Fact>
    Public Sub Laenge_aus_dem_Dialog_steht_in_der_Verkabelung()
        plane(Sub(hauptfenster As FrmMain)
                  Dim zeile As GUI.Auslegung.UserVerkabelungitem = X17Test.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                  Dim bild As System.Windows.Forms.PictureBox = zeile.Controls.OfType(Of System.Windows.Forms.PictureBox)().First()
                  Dim zeit As New System.Windows.Forms.Timer With {.Interval = 200}
                  Dim okSichtbar As Boolean = False
                  AddHandler zeit.Tick,
                      Sub()
                          Dim dialog As FrmVerkabelung = System.Windows.Forms.Application.OpenForms.OfType(Of FrmVerkabelung)().FirstOrDefault()
                          If dialog Is Nothing Then Return
                          zeit.Stop()
                          dialog.lvKabelstrecken.GetEmbeddedControl(GUI.Auslegung.RESOURCES.GUI_CONST.txtEinfacheLaengeID & "0").Control.Text = "25"
                          Dim ok As System.Windows.Forms.Control = dialog.Controls.Find("buFrmBaseOk", True)(0)
                          okSichtbar = ok.Visible
                          CType(ok, System.Windows.Forms.IButtonControl).PerformClick()
                      End Sub
                  Dim vorher As Verkabelung.StreckeList = ModPVscout.g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(0).Verkabelung.KabelStreckeListeArr.getKabelStreckenMitStartIndex(Galnelio.Typ.PerepherieIndex.WR.getWert())
                  Dim querschnitt As Decimal = CType(vorher.getStrecke(0), Verkabelung.Strecke).getQuerschnitt()
                  zeit.Start()
                  bild.ContextMenu.MenuItems(0).MenuItems(0).PerformClick()
                  zeit.Dispose()
                  Dim strecken As Verkabelung.StreckeList = ModPVscout.g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(0).Verkabelung.KabelStreckeListeArr.getKabelStreckenMitStartIndex(Galnelio.Typ.PerepherieIndex.WR.getWert())
                  Assert.True(okSichtbar)
                  ' Eine neue Liste mit der Länge aus dem Dialog und dem Kabel der Auswahl (Querschnitt wie vorher).
                  Assert.NotSame(vorher, strecken)
                  Assert.Equal(vorher.Count, strecken.Count)
                  Assert.Equal(25.0, strecken.getStrecke(0).EinfacheLaenge_m)
                  Assert.Equal(querschnitt, CType(strecken.getStrecke(0), Verkabelung.Strecke).getQuerschnitt())
              End Sub)
    End Sub

End Class
