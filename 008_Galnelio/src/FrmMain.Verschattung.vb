Partial Public Class FrmMain

    ''' <summary>
    ''' Jahres- oder Monatsschatten (p_WunschMonatNr -1: ganzes Jahr) der gezeigten Dachzeichnung oder Strangverschaltung, aus
    ''' den Aufrufern (FrmMain.7 calcVerschattungJahresschatten/-Monatsschatten) geschrieben: 006
    ''' (ModVerschattung.calcVerschattung, je Objekt und Zeitpunkt doCalcShading) rechnet die Schatten
    ''' aller verschattenden Objekte des Dachs, wie die Zeichnung es hält, am Standort des Projekts mit
    ''' den Verschattungseinstellungen; die Zeichnung löscht die alten und zeigt die neuen mit ihrer
    ''' Legende (Titel, Zeitraum), wie die Strangverschaltung (setSchattenUndLegende). Auf anderen
    ''' Seiten geschieht nichts.
    ''' </summary>
    Private Sub calcVerschattung(ByVal p_WunschMonatNr As Integer)
        ' Die Zeichnung der Seite, von deren Leiste der Schatten kommt (FrmMain_Methods_GUI hängt auch die Leiste der
        ' Strangverschaltung hier an): Dachzeichnung, oder Roof1 der Strangverschaltung mit deren eigenem
        ' clear-/setSchattenUndLegende, wie LoescheSchatten (FrmMain.7) die Zeichnung nimmt.
        Dim dach As Galnelio.Dachzeichnung.UserRoofComplete
        Dim leeren As Galnelio.Zeichnung.Verschattung.ModVerschattung.delegateClearSchattenUndLegende = Sub(p_NeuZeichnen) dach.RoofElemente1.clearSchatten()
        Dim setzen As Galnelio.Zeichnung.Verschattung.ModVerschattung.delegateSetSchattenUndLegende = Sub(p_Titel, p_Zeit, p_Liste, p_add, p_undo, p_leerLoeschen) dach.RoofElemente1.setSchatten(p_Liste, p_Titel, p_Zeit)
        Dim strang As GUI.Auslegung.UserStrangverschaltung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, GUI.Auslegung.UserStrangverschaltung)
        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            dach = CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).Dachzeichnung
        ElseIf strang IsNot Nothing Then
            dach = strang.Roof1
            leeren = AddressOf strang.clearSchattenUndLegende
            setzen = AddressOf strang.setSchattenUndLegende
        Else
            Exit Sub
        End If
        ' Die Schatten in den Farben der Einstellungen, die auch die Schattenlegende zeigt (RoofElemente.GetSchattenFarbe).
        Dim einstellungen As Galnelio.Settings = ModPVscout.g_SettingsApplication
        If dach.farbEinstellung Is Nothing Then dach.farbEinstellung = New PVscout.Dachzeichnung.Farbeinstellungen()
        With dach.farbEinstellung
            .VerschattungSchattenfarbeSonnenstandSehrHoch = einstellungen.VerschattungSchattenfarbeSonnenstandSehrHoch
            .VerschattungSchattenfarbeSonnenstandHoch = einstellungen.VerschattungSchattenfarbeSonnenstandHoch
            .VerschattungSchattenfarbeSonnenstandNormal = einstellungen.VerschattungSchattenfarbeSonnenstandNormal
            .VerschattungSchattenfarbeSonnenstandNiedrig = einstellungen.VerschattungSchattenfarbeSonnenstandNiedrig
            .VerschattungSchattenfarbeSonnenstandSehrNiedrig = einstellungen.VerschattungSchattenfarbeSonnenstandSehrNiedrig
        End With
        Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = dach.getDatenDachzeichnung(dach.DatenZeichnung, False, True)
        Dim standort As Galnelio.Standort.Standort = ModPVscout.g_projekt.Standort
        Me.Cursor = Cursors.WaitCursor
        Using grafik As Drawing.Graphics = dach.CreateGraphics()
            Galnelio.Zeichnung.Verschattung.ModVerschattung.calcVerschattung(
                leeren, setzen,
                daten.getAllIShady(), grafik, standort.ZeitZone, standort.GeoBreite_grad, standort.GeoLaenge_grad,
                daten.Ausrichtung_grad, daten.DachNeigung_grad, daten.Hoehe_mm / 1000.0, daten.dachBreite_mm / 1000D, daten.dachTiefe_mm / 1000D,
                einstellungen.VerschattungSonnenstandsalgorithmus, einstellungen.VerschattungSchrittweiteInMinuten,
                einstellungen.VerschattungMinimaleElevationUeberHorizont_grad, einstellungen.VerschattungMinimaleElevationUeberDach_grad, False, p_WunschMonatNr)
        End Using
        dach.UpdateBackground()
        Me.Cursor = Cursors.Default
    End Sub

End Class
