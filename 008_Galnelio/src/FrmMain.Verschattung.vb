Partial Public Class FrmMain

    ''' <summary>
    ''' Jahres- oder Monatsschatten (p_WunschMonatNr -1: ganzes Jahr) der gezeigten Dachzeichnung, aus
    ''' den Aufrufern (FrmMain.7 calcVerschattungJahresschatten/-Monatsschatten) geschrieben: 006
    ''' (ModVerschattung.calcVerschattung, je Objekt und Zeitpunkt doCalcShading) rechnet die Schatten
    ''' aller verschattenden Objekte des Dachs, wie die Zeichnung es hält, am Standort des Projekts mit
    ''' den Verschattungseinstellungen; die Zeichnung löscht die alten und zeigt die neuen mit ihrer
    ''' Legende (Titel, Zeitraum), wie die Strangverschaltung (setSchattenUndLegende). Ohne
    ''' Dachzeichnung geschieht nichts.
    ''' </summary>
    Private Sub calcVerschattung(ByVal p_WunschMonatNr As Integer)
        Dim seite As GUI.PVGenerator.UserDachZeichnung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung)
        If seite Is Nothing Then Exit Sub
        Dim dach As Galnelio.Dachzeichnung.UserRoofComplete = seite.Dachzeichnung
        Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = dach.getDatenDachzeichnung(dach.DatenZeichnung, False, True)
        Dim standort As Galnelio.Standort.Standort = ModPVscout.g_projekt.Standort
        Dim einstellungen As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Me.Cursor = Cursors.WaitCursor
        Using grafik As Drawing.Graphics = dach.CreateGraphics()
            Galnelio.Zeichnung.Verschattung.ModVerschattung.calcVerschattung(
                Sub(p_NeuZeichnen) dach.RoofElemente1.clearSchatten(),
                Sub(p_Titel, p_Zeit, p_Liste, p_add, p_undo, p_leerLoeschen) dach.RoofElemente1.setSchatten(p_Liste, p_Titel, p_Zeit),
                daten.getAllIShady(), grafik, standort.ZeitZone, standort.GeoBreite_grad, standort.GeoLaenge_grad,
                daten.Ausrichtung_grad, daten.DachNeigung_grad, daten.Hoehe_mm / 1000.0, daten.dachBreite_mm / 1000D, daten.dachTiefe_mm / 1000D,
                einstellungen.VerschattungSonnenstandsalgorithmus, einstellungen.VerschattungSchrittweiteInMinuten,
                einstellungen.VerschattungMinimaleElevationUeberHorizont_grad, einstellungen.VerschattungMinimaleElevationUeberDach_grad, False, p_WunschMonatNr)
        End Using
        dach.UpdateBackground()
        Me.Cursor = Cursors.Default
    End Sub

End Class
