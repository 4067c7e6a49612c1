' Handlers here connect the roof-drawing dialog in g_dlgMain to the shared project g_projekt.
' Selection and roof-point events fill the position panel Main_Fenster with a label and
' coordinates, set its mode and buttons, or remove and disable it when nothing is selected. Other
' handlers answer ByRef requests from the drawing with project data, module spacing or a plant
' size summed from the bill of materials. Saving a drawing may rebuild the requirements list, and
' drops the design when its module count or power no longer matches the project.
Imports Galnelio.Controls
Imports Galnelio.Controls.PVObjektPosition
Imports Galnelio.Dachzeichnung
Imports Galnelio.Kontakt


Partial Public Module ModPVscout


#Region "Dachzeichnung-Events"


  Private Sub PVObjektPositionDeaktivieren(Optional ByRef p_RoofElemente As RoofElemente = Nothing)
    ' Removal happens only when the panel is present, so calling this twice does no harm; the
    ' remaining properties are then laid out again.
    If g_dlgMain.pnlEigenschaften.Controls.Contains(g_dlgMain.Main_Fenster) Then
      g_dlgMain.pnlEigenschaften.Controls.Remove(g_dlgMain.Main_Fenster)
    End If
    g_dlgMain.EigenschaftenAnordnen()
  End Sub


#Region "Dachpunkte"


  ''' <summary>
  ''' The label numbers roof points from one, so roofID 0 shows as 1. The position is shown exactly
  ''' as received, with no origin shift as for modules.
  ''' </summary>
  Private Sub g_dlgMain_RoofpointPositionChanged(roofID As Integer, position As System.Drawing.PointF, neu As Boolean)
    PVObjektPositionAktivieren()
    With g_dlgMain
      .Main_Fenster.ActivePVObjektPosition = PVObjektPositionModus.Dachpunkt
      .Main_Fenster.lblBezeichnung.Text = PVscout.Sprache.Sprache.getText("") & "" & CStr(roofID + 1)
      .Main_Fenster.PVobjektposition_x.value = position.X.ToString("")
      .Main_Fenster.PVobjektposition_y.value = position.Y.ToString("")
      .Main_Fenster.Raster_mm = .Dachzeichnung.Raster_mm
      ' A point that is still new can be applied but not deleted; an existing point can be both.
      If neu Then
        .Main_Fenster.btnLoeschen.Enabled = False
      Else
        .Main_Fenster.btnLoeschen.Enabled = True
      End If
      .Main_Fenster.btnUebernehmen.Enabled = True
      .pnlEigenschaften_Resize(g_dlgMain, Nothing)
      .EigenschaftenAnordnen()
      .Main_Fenster.Enabled = True
      .Main_Fenster.Refresh()
    End With
  End Sub

#End Region 'Dachpunkte


#Region "PVObjekte"


#Region "PV-Module"
#Region "Selected PVModule changed"


  ''' <summary>
  ''' p_RoofElemente is cast with CType, so anything other than a RoofElemente throws here.
  ''' </summary>
  Private Sub g_dlgMain_SelectedModulChanged(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, p_RoofElemente As Object)
    If sender IsNot Nothing Then
      PVObjektPositionAktivieren()
      With g_dlgMain
        .pnlEigenschaften_Resize(g_dlgMain, Nothing)
        .Main_Fenster.ActivePVObjektPosition = PVObjektPositionModus.Modul
        .Main_Fenster.lblBezeichnung.Text = sender.Bezeichnung
        ' The module position is in millimetres and the origin in centimetres. X is measured from
        ' the origin; Y is flipped to count upward to the module's lower edge. For example, with
        ' origin (50, 300) cm, position (1000, 2000) mm and height 1700 mm: x = 100 − 50 = 50 and
        ' y = 300 − 200 − 170 = −70.
        .Main_Fenster.PVobjektposition_x.value = (CSng(sender.position.X) / 10 - CType(p_RoofElemente, RoofElemente).Origin_cm.X).ToString("")
        .Main_Fenster.PVobjektposition_y.value = (CType(p_RoofElemente, RoofElemente).Origin_cm.Y - CSng(sender.position.Y) / 10 - sender.sizeInMM.Height / 10).ToString("")
        .Main_Fenster.btnLoeschen.Enabled = True
        ' For a selected module or obstacle, Apply starts disabled and only Delete is offered.
        .Main_Fenster.btnUebernehmen.Enabled = False
        .Main_Fenster.Raster_mm = .Dachzeichnung.Raster_mm
        .Main_Fenster.Enabled = True
        .Main_Fenster.Refresh()
      End With
    Else
      ' With no selection, the panel is taken out and disabled.
      PVObjektPositionDeaktivieren()
      g_dlgMain.Main_Fenster.Enabled = False
    End If
  End Sub


#End Region

#End Region 'PV-Module


#Region "Selected PVDistrubObject changed"


  Private Sub g_dlgMain_SelectedPVDisturbObjectChanged(ByRef sender As Galnelio.Dachzeichnung.Controls.Dachobjekt, p_RoofElemente As Object)
    If sender IsNot Nothing Then
      PVObjektPositionAktivieren()
      With g_dlgMain
        .pnlEigenschaften_Resize(g_dlgMain, Nothing)
        .Main_Fenster.ActivePVObjektPosition = PVObjektPositionModus.Stoerobjekt
        .Main_Fenster.lblBezeichnung.Text = sender.Bezeichnung
        ' Obstacles already report centimetre positions, so they are shown without conversion.
        .Main_Fenster.PVobjektposition_x.value = sender.Position_x_cm.ToString("")
        .Main_Fenster.PVobjektposition_y.value = sender.Position_y_cm.ToString("")
        .Main_Fenster.btnLoeschen.Enabled = True
        .Main_Fenster.btnUebernehmen.Enabled = False
        .Main_Fenster.Raster_mm = .Dachzeichnung.Raster_mm
        .Main_Fenster.Enabled = True
        .Main_Fenster.Refresh()
      End With
    Else
      PVObjektPositionDeaktivieren()
      g_dlgMain.EigenschaftenAnordnen()
      g_dlgMain.Main_Fenster.Enabled = False
    End If
  End Sub

#End Region


#End Region 'PVObjekte


  ''' <summary>
  ''' p_PVModul and p_Gestellsystem are late-bound, so a missing member fails only at run time.
  ''' </summary>
  Private Sub g_dlgMain_AbstandZwischenDenPVModulenBerechnen(p_sender As Object, p_Dachneigung_grad As Integer, ByRef r_AbstandPVModuleHorizontal_mm As Single, ByRef r_AbstandPVModuleVertikal_mm As Single, p_IstHochkant As Boolean, p_PVModul As Object, p_Gestellsystem As Object)
    ' Horizontal spacing is fixed at 20 mm whatever the orientation.
    r_AbstandPVModuleHorizontal_mm = 20
    If p_IstHochkant Then
      ' Portrait modules use their length and landscape modules their width as the depth for the
      ' row spacing. The result is scaled by 1000 into the millimetre output.
      r_AbstandPVModuleVertikal_mm = CSng(ReihenabstandBerechnen(CDbl(p_PVModul.Laenge_mm), p_Dachneigung_grad, p_Gestellsystem.Aufstellwinkel, p_Gestellsystem.Reihenabstand) * 1000)
    Else
      r_AbstandPVModuleVertikal_mm = CSng(ReihenabstandBerechnen(CDbl(p_PVModul.Breite_mm), p_Dachneigung_grad, p_Gestellsystem.Aufstellwinkel, p_Gestellsystem.Reihenabstand) * 1000)
      ' Only landscape spacing that is zero or negative falls back to 20 mm.
      If r_AbstandPVModuleVertikal_mm <= 0 Then
        r_AbstandPVModuleVertikal_mm = 20
      End If
    End If
  End Sub


  Private Sub DachdatenSpeichern(sender As Object, e As Object, p_DatenDachzeichnung As Object)
    ' Only a save coming from the string-wiring view clears the drawing's changed flag.
    If TypeOf sender Is GUI.Auslegung.UserStrangverschaltung Then
      p_DatenDachzeichnung.Geaendert = False
    End If
    If p_DatenDachzeichnung.BedarfslisteNeuBerechnen Then
      g_projekt.Bedarfsliste = Nothing
      ' TryCast gives Nothing for any other type, and BedarfslisteErstellen then stores the new
      ' empty list.
      BedarfslisteErstellen(TryCast(p_DatenDachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung), New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe())
    End If
    g_projekt.Dachzeichnungen.Speichern(p_DatenDachzeichnung)
    If g_projekt.Auslegung Is Nothing Then
      Exit Sub
    End If
    ' Each guard leaves the design untouched when there is no first combination to compare.
    If CType(g_projekt.Auslegung, Galnelio.Auslegung.Kombination.DataList).getKombinationen().Count <= 0 Then
      Exit Sub
    End If
    If g_projekt.Auslegung.getKombination(0) Is Nothing Then
      Exit Sub
    End If
    ' The design is reset when combination 0 differs in module count, or in power by more than
    ' 0.0001 kWp. For example, 10 modules at 400 W give 4.0 kWp, and a project size of 4.2 kWp
    ' triggers the reset.
    If g_projekt.Auslegung.getKombination(0).AnzahlModule(False) <> g_projekt.AnzahlModule OrElse Math.Abs(g_projekt.Auslegung.getKombination(0).Leistung_W(False) / 1000 - g_projekt.Anlagengroesse_kWp) > 0.0001 Then
      AuslegungZuruecksetzen()
    End If
  End Sub


  Private Sub g_dlgMain_GetAenderungsdatum(p_sender As Object, ByRef r_Aenderungsdatum As Date)
    Try
      If g_projekt.Projektdaten IsNot Nothing Then
        ' The stored change date is read before Projektdaten_Aktualisieren runs. Without project
        ' data, the current time is returned.
        r_Aenderungsdatum = g_projekt.Projektdaten.DatumAenderung
        'Projektdaten aktualisieren
        g_projekt.Projektdaten_Aktualisieren()
      Else
        r_Aenderungsdatum = Now
      End If
    Catch ex As Exception
    End Try
  End Sub


  Private Sub g_dlgMain_GetKundendaten(p_sender As Object, ByRef r_Kundendaten As Kundendaten)
    Try
      ' When there is no data or an exception occurs, the caller's value stays untouched. The two
      ' getters below behave the same way.
      If g_projekt.Kundendaten IsNot Nothing Then
        r_Kundendaten = CType(g_projekt.Kundendaten, Kundendaten)
      End If
    Catch ex As Exception
    End Try
  End Sub


  Private Sub g_dlgMain_GetProjektdaten(p_sender As Object, ByRef r_Projektdaten As Projektdaten)
    Try
      If g_projekt.Projektdaten IsNot Nothing Then
        r_Projektdaten = CType(g_projekt.Projektdaten, Projektdaten)
      End If
    Catch ex As Exception
    End Try
  End Sub


  Private Sub g_dlgMain_GetAnwenderdaten(p_sender As Object, ByRef r_Anwenderdaten As Anwenderdaten)
    Try
      If g_projekt.Anwenderdaten IsNot Nothing Then
        r_Anwenderdaten = CType(g_projekt.Anwenderdaten, Anwenderdaten)
      End If
    Catch ex As Exception
    End Try
  End Sub

#End Region 'Dachzeichnung-Events


#Region "Auslegung"


  Private Sub g_dlgMain_GetAnlagengroesseByStueckliste(p_sender As Object, ByRef r_Anlagengroesse As Decimal)
    ' Zero is returned when the bill-of-materials lists are missing.
    r_Anlagengroesse = 0
    If g_projekt.Stuecklisten Is Nothing OrElse CType(g_projekt.Stuecklisten, Galnelio.Stueckliste.BillOfMaterialsListe).Stucklistenliste Is Nothing Then
      Exit Sub
    End If
    Dim l_sl As Galnelio.Stueckliste.BillOfMaterials = CType(g_projekt.GetBillOfMaterials(-1, -1, True), Galnelio.Stueckliste.BillOfMaterials)
    If l_sl Is Nothing OrElse l_sl.Items Is Nothing Then
      Exit Sub
    End If
    Try
      For Each i As Galnelio.Stueckliste.BillOfMaterialsItem In l_sl.Items
        ' Only PV module items count: quantity times rated power, divided by 1000. For example, 12
        ' modules at 400 W add 4.8. An exception mid-loop leaves the partial sum.
        If TypeOf i.Artikel Is Galnelio.Artikel.PVModul Then
          r_Anlagengroesse += i.Anzahl * CType(i.Artikel, Galnelio.Artikel.PVModul).Nennleistung / 1000
        End If
      Next
    Catch ex As Exception
    End Try
  End Sub

#End Region 'Auslegung


  ' Used by DachdatenSpeichern: the project's requirements list is the one the
  ' roof drawing's mounting system filled; a drawing without one gives the new empty list.
  Private Sub BedarfslisteErstellen(ByVal p_DatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_NeueListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
    If p_DatenDachzeichnung IsNot Nothing AndAlso p_DatenDachzeichnung.BedarfsListe IsNot Nothing Then
      g_projekt.Bedarfsliste = p_DatenDachzeichnung.BedarfsListe
    Else
      g_projekt.Bedarfsliste = p_NeueListe
    End If
  End Sub

  ' Used by DachdatenSpeichern: a design that no longer fits the roof is dropped.
  Private Sub AuslegungZuruecksetzen()
    g_projekt.Auslegung = Nothing
  End Sub

End Module
