Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

Partial Public Class RoofElemente

    Public Sub AbschliessenModulplatzierung()
    End Sub

    Public Property ActualModus As Boolean

    Public Function AddRegionModul(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function

    Public Sub AddToSelection()
    End Sub

    Public Sub AktualisiereAnzeige()
    End Sub

    Public Sub AktualisiereModule()
    End Sub

    Public Sub AktualisiereRegionen()
    End Sub

    Public Sub AktualisiereStatus()
    End Sub

    Public Property AktuelleModulbezeichnung As Object

    Public Property AktuellesKabel As Object

    Public Sub AnfangsverbindungErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub AnschlussDoseAusSelektionEntfernen(ByVal p1 As Object)
    End Sub

    Public Property AnschlussDoseGroesse As Single

    Public Property AnzahlGetauschterModule As Integer

    Public Property AnzahlMakierterModule As Integer

    Public Property AnzahlSelektierteAnschlussDosen As Integer

    Public Property AnzahlSelektierteGestelle As Integer

    Public Property AnzahlSelektierteSchienen As Integer

    Public Property AnzeigeRand As Object

    Public Function AreGraphicsPathOfAllModulOnRoof(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Sub AreaRangeHide(ByVal p1 As Object)
    End Sub

    Public Property AreaZoomSelected As Boolean

    Public Property AufstaenderungAbstandHinten As Single

    Public Property AufstaenderungAbstandVorne As Single

    Public Property AufstaenderungOffset_mm As Single

    Public Property AufstaenderungVersatzOben As Object

    Public Property AufstaenderungVersatzUnten As Object

    Public Function AufstaenderungVorhanden() As Boolean
        Return False
    End Function

    Public Property AusgewaehlterStrang As Object

    Public Property AusgewaehlterWechselrichter As Object

    Public Property AusgewaehltesModul As Object

    Public Property AuswahlRechteck As RectangleF

    Public Function AutoScrollAktiv() As Object
        Return Nothing
    End Function

    Public Property BauelementEbene As Object

    Public Property BefestigungsBreite As Single

    Public Sub BeginUpdate()
    End Sub


    Public Function BerechneRoofTop() As Object
        Return Nothing
    End Function

    Public Function BerechneVerschattung() As Object
        Return Nothing
    End Function

    Public Property BereichOben_mm As Single

    Public Property BereichUnten_mm As Single

    Public Property Bereich As RectangleF

    Public Function BereinigeRegion(ByVal p1 As Object) As Region
        Return Nothing
    End Function

    Public Sub BereiteStrangverschaltungVor()
    End Sub

    Public Property Bitmap_Sel As SizeF

    Public Property Bitmap As SizeF

    Public Property BlechAbstand_mm As Single

    Public Property BlechBreite_mm As Single

    Public Property BlechStart_mm As Single

    Public Property BorderWidth As Single

    Public Property BreiteDerPanele As Single

    Public Property BufferedGraphic As Object

    Public Sub BuildContextMenuAnsicht(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuDetailH(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuHindernis(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuMarkerL(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuNeigung(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuPunkt(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuStoerObjektineinemFeld()
    End Sub

    Public Sub BuildContextMenuStörobjekt(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuVereinfacht(ByVal p1 As Object)
    End Sub

    Public Sub ButtonDACHLoeschen(ByVal p1 As Object)
    End Sub

    Public Property CheckForVerschattung As Boolean

    Public Function CheckRoofPoints(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function CheckRoofSurface(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function ChkDachobjektAusserhalbRegion(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object) As Region
        Return Nothing
    End Function

    Public Sub CleanupRoofModuleAfterStatikBerechnung()
    End Sub

    Public Sub ClearModulSelection()
    End Sub

    Public Sub ClearRoofShape()
    End Sub

    Public Sub ClearRoof()
    End Sub

    Public Function CopyMakierterModulToClipBoard() As Object
        Return Nothing
    End Function

    Public Sub CreateKabelverbindung(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object)
    End Sub

    Public Function CutMakierterModulToClipBoard() As Object
        Return Nothing
    End Function

    Public Property DachDaten As Object

    Public Property DachEbene As Object

    Public Property DachHoehe_mm As Single

    Public Sub DachInitialisieren()
    End Sub

    Public Sub DachKonstruktionsreset()
    End Sub

    Public Property DachKontextMenue As Object

    Public Property DachKontextMenu As Object

    Public Property DachPfad As Drawing2D.GraphicsPath

    Public Property DachPunktPositionX_Rel As Object

    Public Property DachRechteck As RectangleF

    Public Property DachRegion As Region

    Public Property Dach_Modus As Boolean

    Public Property Dachflaeche As Object

    Public Sub DachkonstruktionUnselectAll()
    End Sub

    Public Sub DachkonstruktionenAktualisieren(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property DachmodulMasstabAuswahl As Object

    Public Property DachmodulMasstabProzent As Single

    Public Property Dachteil As Object

    Public Sub DeleteAllModules()
    End Sub

    Public Sub DeleteSelectedModule()
    End Sub

    Public Function DeleteVerschattungPVModul(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Sub DeselectAllModulFields(Optional ByVal p1 As Object = Nothing)
    End Sub

    Public Sub DeselektiereAlleStoerobjekte()
    End Sub

    Public Sub DrawSelectedRegion(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub DrawSpur(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Property DrawingOffset As PointF

    Public Sub DrawnDachkonstruktion(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property Ebene_Dach As PictureBox

    Public Property Ebene_Module As PictureBox

    Public Property Ebene_Verschattung As PictureBox

    Public Property EbenenGroesse As PictureBox

    Public Sub ElementeAktualisieren()
    End Sub

    Public Property EmpiricalWidth As Single

    Public Sub EndUpdate()
    End Sub

    Public Sub EndverbindungErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Property EntstehtEinFehlerBeimHinzufügenNeuenModulfeldes As Object

    Public Sub ErmittleKabel()
    End Sub

    Public Function ErmittlePlatzierungsbereich() As RectangleF
        Return Nothing
    End Function

    Public Function ErzeugeModul(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function

    Public Property ExterneBerechnung As Object

    Public Function FIX_MultipleSelectionOfAModul() As Object
        Return Nothing
    End Function

    Public Property FrameAbstandLinks_cm As Single

    Public Property FrameAbstandOben_cm As Single

    Public Property FrameAbstandRechts_cm As Single

    Public Property FrameAbstandUnten_cm As Single

    Public Property FreieDachRegion As Region

    Public Function FromDisplayToPhysical(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property GapSize As Single

    Public Property Geaendert As Boolean

    Public Function GenerateRegionCopy(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object) As Object
        Return Nothing
    End Function

    Public Property GestellObjekt As Object

    Public Function GetAbstand_mm(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Function GetArrayDachPositionInPixelLeftBottomIsZeroOnModulfield() As Object
        Return Nothing
    End Function

    Public Function GetAusgepraegteRegionModul(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetDachPfad() As Drawing2D.GraphicsPath
        Return Nothing
    End Function

    Public Function GetDachRegion() As Region
        Return Nothing
    End Function

    Public Function GetDachausschnitte(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function



    Public Function GetEbenenRegion(ByVal p1 As Object) As Region
        Return Nothing
    End Function

    Public Function GetEinspeisung(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetInvertRegion(ByVal p1 As Object) As Region
        Return Nothing
    End Function

    Public Function GetKabel(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetListeAllerObjekte() As Object
        Return Nothing
    End Function

    Public Function GetMarkRectangle() As RectangleF
        Return Nothing
    End Function

    Public Function GetModus() As Object
        Return Nothing
    End Function

    Public Function GetNachbarAnschlussDose(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetPVModulRow(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Function GetProjektionRechteck(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As RectangleF
        Return Nothing
    End Function

    Public Function GetRealRegion() As Region
        Return Nothing
    End Function

    Public Function GetRectangleFSichtbarerBereich() As RectangleF
        Return Nothing
    End Function

    Public Function GetRegionDachReal() As Object
        Return Nothing
    End Function

    Public Function GetRegionFromModulBody(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function

    Public Function GetRegionPolygon(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function

    Public Property GetRegion As Region

    Public Function GetSchattenFarbe(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Function GetSelectedRoofpoint() As Object
        Return Nothing
    End Function

    Public Function GetSperrRegion() As Region
        Return Nothing
    End Function

    Public Function GetStrangKey(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Function GetTransformationsMatrix() As Object
        Return Nothing
    End Function

    Public Property GetUnvalidRegionReal As Object

    Public Property GitGraphik As Object

    Public Property GrundMoniereung As Object

    Public Function HasModulOn(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Sub HidePVModulForm()
    End Sub

    Public Property HintergrundbildTransparenzProzent As Single

    Public Property HintergrundbildZoomProzent As Single

    Public Property Hintergrundebene As PictureBox

    Public Property HoeheInMM As Single

    Public Sub HorizontAktualisieren(ByVal p1 As Object)
    End Sub

    Public Sub InvalidateRectangle(ByVal p1 As Object)
    End Sub

    Public Function IsClosedContourValid(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Property IsLoaded As Boolean

    Public Function IsLocked() As Boolean
        Return False
    End Function

    Public Property IsLoeschModus As Boolean

    Public Property IsNewRoof As Boolean

    Public Function IsPathIntersectingObjects(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Boolean
        Return False
    End Function

    Public Function IsRegionInsideRoof(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function IsRegionIntersectingRegion(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Property IsReplacingPVModulEinheitenInStrangverschaltung As Boolean

    Public Function IsRoofPointShiftPossible(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function IsSelectionLocked() As Boolean
        Return False
    End Function

    Public Property IsTauschModus As Boolean

    Public Function IsanschlussdoseVertikalSetzen(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Property IstAbgeleitet As Boolean

    Public Function IstBereichFrei(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Boolean
        Return False
    End Function

    Public Function IstBereichInnerhalb(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Boolean
        Return False
    End Function

    Public Function IstBlechdach(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function IstDieseCoordinateInPolygon(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function IstDirekteVerbindungMoeglich(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Property IstFesteFarbskala As Boolean

    Public Property IstGesperrt As Boolean

    Public Property IstKontextMenuGeteilt As Boolean

    Public Function IstModulPlatzierbar(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object) As Boolean
        Return False
    End Function

    Public Function IstModulPositionGueltig(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object) As Boolean
        Return False
    End Function

    Public Property KabelBreite As Single

    Public Sub KabelDarstellungAktualisieren()
    End Sub

    Public Sub KabelFuerStrangErzeugen(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property KabelRichtung As Object

    Public Sub KabelSpeichern()
    End Sub

    Public Sub KabelStrangAnfangAnlegen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub KabelStrangEndeAnlegen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub KableAnlegenUndVerbinden(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object)
    End Sub

    Public Function Kanten_Punkte_nach_Ausrichtung_um_Offset_korrigiert(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Function KeineModuleVorhanden() As Boolean
        Return False
    End Function

    Public Property KontaktverbindungRect As RectangleF

    Public Sub KontextmenueErstellen()
    End Sub

    Public Property Koordinatenebene As Object

    Public Property Laenge_m_Real As Single

    Public Property LattenStart_X As Object

    Public Property ListOfDivisonCount As Integer

    Public Sub LoescheDachnachberechung(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub LoescheModule()
    End Sub

    Public Sub LoescheSelektierteStoerobjekte()
    End Sub

    Public Sub MakierteModuleSortieren()
    End Sub

    Public Function MakierungModuleEinzelneAufheben() As Object
        Return Nothing
    End Function

    Public Property ManuellesKabel As Object

    Public Sub MarkiereKabel(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub MarkierungEntfernen()
    End Sub

    Public Property MarkierungsLayer As Object

    Public Property MarkingStrangVerschaltung As Object

    Public Property MassstabX As Object

    Public Property MassstabY As Object

    Public Property Massstabebene As Object

    Public Property MausAbsolutPosition As Object

    Public Property MaxOffsetVerblechungX_cm As Single

    Public Property MaxOffsetVerblechungY_cm As Single

    Public Sub MenueEintraegeHinzufuegen()
    End Sub

    Public Property Messung As Object

    Public Property MindestAbstand_mm As Single

    Public Sub ModulFelderRasterGrid()
    End Sub

    Public Sub ModulFieldAbwählen()
    End Sub

    Public Property ModulID As Integer

    Public Property ModulMarking As Object

    Public Property ModulRasterBereich As RectangleF

    Public Function ModulRasterEntfernen(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property ModulTransparenz As Object

    Public Property ModulVerbindungModus As Boolean

    Public Sub ModulZeichnen(ByVal p1 As Object)
    End Sub

    Public Property Modulansicht As Object

    Public Sub ModulbilderLaden()
    End Sub

    Public Sub ModuleLaden()
    End Sub

    Public Function ModulfeldBreite(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function ModulfeldDistanz(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function ModulfeldGleichModulgroesse(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    ''' <summary>Anzahl der anderen Modulfelder, deren Flaeche das Modulfeld mit der ID schneidet.</summary>
    Public Function ModulfeldSchnittpunkte(ByVal p_ModulfeldID As Integer) As Integer
        Dim feld As Controls.ModulField = Nothing
        For Each mf As Controls.ModulField In Me.ListeModulFelder
            If mf.ID = p_ModulfeldID Then feld = mf
        Next
        If feld Is Nothing Then Return 0
        Dim anzahl As Integer = 0
        For Each mf As Controls.ModulField In Me.ListeModulFelder
            If mf IsNot feld AndAlso RectangleF.FromLTRB(mf.Left_mm, mf.Top_mm, mf.Right_mm, mf.Bottom_mm).IntersectsWith(RectangleF.FromLTRB(feld.Left_mm, feld.Top_mm, feld.Right_mm, feld.Bottom_mm)) Then anzahl += 1
        Next
        Return anzahl
    End Function


    Public Function ModulplatzierungGesperrt() As Boolean
        Return False
    End Function

    Public Property Modus As Boolean

    Public Property MouseDownLocation As PointF

    Public Function MoveCoordinatesystemTo(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Sub MoveSelectedPVDisturbObjects(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property MultFaktor As Single

    Public Sub NachVerschieben()
    End Sub

    Public Function Naechster_NeueDatenErstellen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Sub NeuNummerierenModule()
    End Sub

    Public Sub Neuzeichnen()
    End Sub

    Public Sub NotifyLanguageChanged()
    End Sub

    Public Property NullpunktX As Object

    Public Property NullpunktY As Object

    Public Property NumberOfDisturbObjectsSelected As Object

    Public Property OffsetPixel As Single

    Public Property OffsetVerblechungX_cm As Single

    Public Property OffsetVerblechungY_cm As Single

    Public Property Origin_Y As Object

    Public Sub PVmodulUnselectAll()
    End Sub

    Public Sub PasstAufsDach(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Function PfadUeberschneidetSich(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Boolean
        Return False
    End Function

    Public Property PictureBoxDach As PictureBox

    Public Property PictureBoxHintergrund As PictureBox

    Public Property PictureBoxSchatten As PictureBox

    Public Function PixelToMM(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Property PlacementNeighbourMeasure As Object

    Public Property Platzierungsbereich As RectangleF

    Public Sub PrepareGestellsystem()
    End Sub

    Public Function PruefeModulAuswahl(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function PruefeModulPlatzierung(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function PruefeModulPosition(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object) As Boolean
        Return False
    End Function

    Public Property PunktEbene As Object

    Public Property Rahmenbreite_cm As Single

    Public Property Rahmenbreite As Single

    Public Sub RaiseDachelementChangedEvent(ByVal p1 As Object)
    End Sub

    Public Property RandRegion As Region

    Public Property Randabstand As Single

    Public Property RasterHersteller As Object

    Public Property RasterSchlepp As Object

    Public Function RecalcModule() As Object
        Return Nothing
    End Function

    Public Sub RecalcRoofEinheit()
    End Sub

    Public Function RedoMe(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Sub RedrawAll()
    End Sub

    Public Property ReferenzModul As Object

    Public Sub RefreshGestellsystem()
    End Sub

    Public Sub RefreshTableLayout()
    End Sub

    Public Property RegionFreeUnselect As Region

    Public Function RegionIsInRegion(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Sub RemovePVModulsWithWert1(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Function RemovePointsFromRegion(ByVal p1 As Object) As Region
        Return Nothing
    End Function

    Public Sub RemoveRoofPoint(ByVal p1 As Object)
    End Sub

    Public Sub Removeconnection(ByVal p1 As Object)
    End Sub

    Public Sub ResetMarkRectangle()
    End Sub

    Public Sub ResetObjekteUnterMaus()
    End Sub

    Public Sub ResetSelection(Optional ByVal p1 As Object = Nothing)
    End Sub

    Public Sub ResetStatikErgebnis()
    End Sub

    Public Sub ResizeWidth()
    End Sub

    Public Property ResizingFactor As Single

    Public Function RoofAufgewaehlt() As Boolean
        Return False
    End Function

    Public Sub RoofAusblendungLoeschen()
    End Sub

    Public Function RoofControlToPVModulToAnschlussDose(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Sub RoofElemente_DoubleClick(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub RoofElemente_MouseDown(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub RoofElemente_MouseMove(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub RoofElemente_MouseUp(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property RoofPointPositionRel As Object

    Public Sub RoofPointUnselectAll()
    End Sub


    Public Property RoofShape As Control

    Public Property RoofTop As RectangleF

    Public Sub RoofpointInfoAktualisieren(ByVal p1 As Object)
    End Sub

    Public Sub RoofpointsAktualisieren()
    End Sub

    Public Property RoofpointsSet As Boolean

    Public Property SEDM_Abstand_vom_Rand As Single

    Public Property SEDM_Abstand_vom_unteren_Rand As Single

    ''' <summary>Region in Zeichnungseinheiten auf die aktuelle Skalierung gebracht.</summary>
    Public Function ScaleRegion(ByVal p_Region As Region) As Region
        Dim skaliert As Region = p_Region.Clone()
        Using matrix As New Drawing2D.Matrix()
            matrix.Scale(Me.ScaleFactor, Me.ScaleFactor)
            skaliert.Transform(matrix)
        End Using
        Return skaliert
    End Function

    ''' <summary>Laenge in cm in Pixel der aktuellen Skalierung, hoechstens so gross wie der verfuegbare Platz.</summary>
    Public Function ScaleToPixel(ByVal p_Laenge_cm As Single, ByVal p_Verfuegbar_px As Integer) As Single
        Return System.Math.Min(p_Laenge_cm * Me.ScaleFactor, p_Verfuegbar_px)
    End Function

    Public Sub SchattenBerechnen(ByVal p1 As Object)
    End Sub

    Public Sub SchattenZeichnen(ByVal p1 As Object)
    End Sub

    Public Sub ScrollPositionSetzen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Function SeitenansichtMoeglich() As Boolean
        Return False
    End Function

    Public Sub SelectAllModulFields(Optional ByVal p1 As Object = Nothing)
    End Sub

    Public Sub SelectElementsInMarkRectangle()
    End Sub

    Public Property SelectedDachobjektIndex As Integer

    Public Property SelectedElement As Object

    Public Property SelectedModulID As Integer

    Public Sub SelectedModulShiftEnd(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property SelectedRoofPoints As PointF()

    Public Property SelectionRectangle As RectangleF

    Public Function SendNextRecalcToBack() As Object
        Return Nothing
    End Function

    Public Sub SetCenteredModules()
    End Sub

    Public Sub SetDisturbObjectSelected(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Function SetKontactverbindingendpunkt(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Sub SetRoofValid(ByVal p1 As Object)
    End Sub

    Public Sub SetRoofpointLocation(ByVal p1 As Object)
    End Sub

    Public Sub SetRoofpoints(ByVal p1 As Object)
    End Sub


    Public Sub SetSchienen(ByVal p1 As Object)
    End Sub

    Public Sub SetStatikAnzeige(ByVal p1 As Object)
    End Sub

    Public Sub SetzeDachGeaendert(ByVal p1 As Object)
    End Sub

    Public Sub SetzeKabelmodus(ByVal p1 As Object)
    End Sub

    Public Sub ShowModulFields()
    End Sub

    Public Function ShowModulverschiebung(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Sub ShowRoofpointShift(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub ShowUnselectedDisturbObject(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property ShowVerschiebungsInfo As Boolean

    Public Function SichererAbruf(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Property SichtbareModuleAnzahl As Integer

    Public Property SimuBildFrei As PictureBox

    Public Property SizeX As Object

    Public Property SnapToModulRaster As Boolean

    Public Property SparrenAbstand_mm As Single

    Public Property SparrenStaerke_mm As Single

    Public Property SparrenStart_mm As Single

    Public Sub SpracheAnwenden(ByVal p1 As Object)
    End Sub

    Public Sub SpracheSetzen()
    End Sub

    Public Property SpurEbene As Object

    Public Property SpurLayer As Object

    Public Property SpurPinsel As Object

    Public Property Strangrichtung As Object

    Public Property StrangverschaltungAktiv As Boolean

    Public Sub StrangverschaltungAktualisieren()
    End Sub

    Public Property StrangverschaltungAnschlussDosenAuswahl As Object

    Public Property StrangverschaltungKabelAuswahl As Object

    Public Function StrangverschaltungMoeglich() As Boolean
        Return False
    End Function

    Public Function TauscheMitUrspruenglichMakiertenModulen(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property Toleranz_mm As Single

    Public Property Toleranz As Single

    Public Sub ToogleRoofDesing(ByVal p1 As Object)
    End Sub

    Public Sub TurnOnOffAutoScroll(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub UPDATEAnzahlKonstruktion()
    End Sub

    Public Property Ueberstand_mm As Single

    Public Property UnvalidRegion As Region

    Public Sub UpdateDachRegion()
    End Sub

    Public Sub UpdateDachobjektAuswahlControl()
    End Sub

    Public Sub UpdateModulAnzahl()
    End Sub

    Public Sub UpdateModulAuswahl()
    End Sub

    Public Sub UpdateModulListe()
    End Sub

    Public Sub UpdatePVModulZusammengehoerigeListe()
    End Sub

    Public Sub UpdatePunkt2Punkt()
    End Sub

    Public Sub UpdateScreen(ByVal p1 As Object)
    End Sub

    Public Sub UpdateSelectionStatus()
    End Sub

    Public Sub UpdateStatikEingaben()
    End Sub

    Public Sub UpdateStrangVerschaltung()
    End Sub

    Public Sub UpdateVerschattungPVModul(ByVal p1 As Object)
    End Sub

    Public Sub UpdateVerschattung(Optional ByVal p1 As Object = Nothing)
    End Sub

    Public Sub UpdateZeichnung()
    End Sub

    Public Sub VerbindungDirektErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub VerbindungGespiegeltesLErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub VerbindungLErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub VerbindungMitAbstandErzeugenBogen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object)
    End Sub

    Public Sub VerbindungMitAbstandErzeugenLinie(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object)
    End Sub

    Public Sub VerbindungMitEinspeisungErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object)
    End Sub

    Public Sub VerbindungNachObenErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub VerbindungQuerErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub VerbindungUeberModulErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object, ByVal p6 As Object, ByVal p7 As Object)
    End Sub

    Public Sub VerbindungWaagerechtErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub VerbindungZurMitteErzeugen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Property VerblechungOffsetLinks As Single

    Public Property VerblechungOffsetOben As Single

    Public Property VerblechungOffsetRechts As Single

    Public Property VerblechungOffsetUnten As Single

    Public Sub VerkabelungsEbeneVorbereiten()
    End Sub

    Public Sub VerschattungAktualisieren(ByVal p1 As Object)
    End Sub

    Public Sub VorVerschieben()
    End Sub

    Public Sub VorbereitenModulplatzierung()
    End Sub

    Public Property ZeichenLayer As Object

    Public Property Zeichenebene As Object

    Public Property Zeichenflaeche As Object

    Public Sub ZeichneAufspannrahmen(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub ZeichneAufstaenderung()
    End Sub

    Public Sub ZeichneDach(ByVal p1 As Object)
    End Sub

    Public Sub ZeichneKabeltrassen()
    End Sub

    Public Sub ZeichneModulansicht()
    End Sub

    Public Sub ZeichneModuleUndKabelNeu()
    End Sub

    Public Sub ZeichneStraenge()
    End Sub

    Public Sub ZeichneStrangLegende()
    End Sub

    Public Sub ZeichneWechselrichter()
    End Sub

    Public Sub ZeichnungAktualisieren()
    End Sub

    Public Function Zeichnung_XML_updateTabelleVonZFADateiMitFaktuellemCode(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Property Zeichung2D_Size_px As Single

    Public Property Zeichung2D_Sqm_cm As Single

    Public Function ZeigeAuswahlrahmen(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Sub ZoomFeldAuswaehlen()
    End Sub

    Public Property ZoomHandVerschiebung As PointF

    Public Property _StrangAendernSelectMarkedKabel As Object

    Public Sub addKabelBetweenTwoAnschlussDose(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub addModulAtPosition(ByVal p1 As Object)
    End Sub

    Public Sub aenderePositionDerKabelRichtung(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub aktualisiereDachModus(ByVal p1 As Object)
    End Sub

    Public Sub aktualisiereKabelAnzeige()
    End Sub

    Public Sub aktualisiereModulAnzeige()
    End Sub

    Public Sub aktualisierePowerFormular()
    End Sub

    Public Sub aktualisiereRaster(ByVal p1 As Object)
    End Sub

    Public Sub aktualisiereStrangverschaltung()
    End Sub

    Public Property aktuelleMausPosition As Object

    Public Sub alleModuleEinesWechselrichtersSelectieren(ByVal p1 As Object)
    End Sub

    Public Property anzahlModuleInReihe As Integer

    Public Property anzahlSelektierteModule As Integer

    Public Sub auswahlAufheben()
    End Sub

    Public Sub berechneZusammengefassteModulfelder()
    End Sub

    Public Property blechdachProfil As Object

    Public Property breiteDachkonstruktion As Single

    Public Sub buildContextMenuStrangverschaltungPVModul(ByVal p1 As Object)
    End Sub

    Public Sub buildContextMenuStrangverschaltungStrang(ByVal p1 As Object)
    End Sub

    Public Sub changeKabelColorBySelectionAndCreation()
    End Sub


    Public Function checkWrStrang_Key(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Sub clearDachobject()
    End Sub

    Public Sub clearLists()
    End Sub

    Public Sub clearMarkingRect(ByVal p1 As Object)
    End Sub

    Public Sub clearVerschattung()
    End Sub

    Public Property cmTOpx As Object

    Public Property cm_breite_wiederholung As Single

    Public Property cm_hoehe_wiederholung As Single

    Public Function cm_pro_Pixel(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function copyAndPasteObjekt(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Sub copyAndPasteStoerobjekt(ByVal p1 As Object)
    End Sub

    Public Function createAddIn(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Function createPVModulColor(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property dachZeichnung As Object

    Public Sub deSelectAnschlussDosenUndKabel()
    End Sub

    Public Property decAnschlussDoseAbstandDurchmesser As Single

    Public Sub deleteAllModulFields()
    End Sub

    Public Sub deleteKabel(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub deleteSelectedKabel(ByVal p1 As Object)
    End Sub

    Public Sub deleteSelectedRoofElement()
    End Sub

    Public Sub deleteSelectetModulField()
    End Sub

    Public Sub deselectAnschlussDose(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property dickePVModulmitZoom As Single

    Public Function draggedOverGraphics(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Sub entferneAnschlussDoseAusSelektion(ByVal p1 As Object)
    End Sub

    Public Function entferneModulAusErstemStrang(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Sub fuegeAnschlussDoseZurSelektionHinzu(ByVal p1 As Object)
    End Sub

    Public Function generateDachzeichnungPositions(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Property gesamtBreite As Single

    Public Function getAnschlussDoseFuerModul(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Function getAnschlussDosePVModulVonModul(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getAnschlussDosePVModul(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Function getAnzahlKabel() As Integer
        Return 0
    End Function

    Public Function getAnzahlSelectedModule() As Integer
        Return 0
    End Function

    Public Function getAufstaenderung(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getAuslegungsrichtungDerReihe() As Object
        Return Nothing
    End Function

    Public Function getAzimuth() As Object
        Return Nothing
    End Function

    Public Function getBitmap() As Object
        Return Nothing
    End Function

    Public Property getBoundsAsRectangleF As RectangleF

    Public Property getCheckPasteModeOnly As Boolean


    Public Function getDachRegion_cm() As Object
        Return Nothing
    End Function

    Public Function getDachmodulIstHochkant(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property getDachmodus As Boolean


    Public Function getElementUeberID(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getFreieRegion(ByVal p1 As Object) As Region
        Return Nothing
    End Function

    Public Property getGapBottom As Object

    Public Property getGapLeft As Object

    Public Property getGapRight As Object

    Public Property getGapTop As Object

    Public Property getGlobaleGroesenaenderunggX As Object

    Public Property getGlobaleGroesenaenderunggY As Object

    Public Function getHoeheDachElementBySparrenIDinM(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getHoeheDachElementStartinM() As Object
        Return Nothing
    End Function

    Public Function getIDvonPVModul_FromPVModulID(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getKabelVonKabelelement(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property getLinienbreite As Single


    Public Function getModulControl(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getModulEckpunkt(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getModulePerAnschlussDose(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Property getOffsetGraphicsPathVorhandenerObjekteAmDach_mm As Single



    Public Function getPVModulByName(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Function getPVModulRegion(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Region
        Return Nothing
    End Function

    Public Function getPVModuleMitAnschlussDoseId(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getPixelProsm_x() As Object
        Return Nothing
    End Function

    Public Function getQuerlatteArt(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getRahmenbreite() As Object
        Return Nothing
    End Function

    Public Function getReferenzDachkonstruktion(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function

    Public Function getSelectedModulCount() As Integer
        Return 0
    End Function

    Public Function getSelectedModuleValidRegion() As Region
        Return Nothing
    End Function


    Public Function getSelektiertePVModuleGraphicsPath(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Drawing2D.GraphicsPath
        Return Nothing
    End Function

    Public Function getSelektiertePVModulePfad() As Drawing2D.GraphicsPath
        Return Nothing
    End Function

    Public Function getSelektiertesObjektRect() As RectangleF
        Return Nothing
    End Function

    Public Function getValidRegionOhneSelektierteModule(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property getXMax As Object

    Public Property getXMin As Object

    Public Property getYMax As Object

    Public Property getYMin As Object

    Public Function gibModus() As Object
        Return Nothing
    End Function

    Public Function gibScrollContainer() As Object
        Return Nothing
    End Function

    Public Property hasChanged As Boolean

    Public Property hasLastMouseActionOnlyMoved As Boolean

    Public Property i_Ruhepunkt As Object

    Public Sub initialisiereAnschlussDoseAlsAnfangsPunktEinesStranges(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub initialisiereAnschlussDoseAlsEndPunktEinesStranges(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Function isAnschlussdosenClockwise(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function isEbene() As Boolean
        Return False
    End Function

    Public Property isFlachdach As Boolean

    Public Function isInMarkedArea(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Boolean
        Return False
    End Function


    Public Function isKabelAnfang(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function isKabelEnde(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function isNotConnectedToPoint(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Property isStrangVerschaltungActiv As Boolean

    Public Property isVirtuelMode As Boolean

    Public Function istAnschlussDoseSchonAktivierterAnfangsPunkt(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function istAusserhalbDach(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Boolean
        Return False
    End Function

    Public Property istHintergrundbildGeladen As Boolean

    Public Function istHochformat(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function istModulAnschlussGleicheSeite(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function istModulAnschlussGleicherStrang(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function istModulMontageHochkantMoeglich(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function istModulMontageNebenDemAnderenModulMoeglich(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function istModulQuerkant(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function istModulVerkabelt(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function istModuleAnPosition(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Function istRestloch(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Boolean
        Return False
    End Function

    Public Property istStrangverschaltungAktiv As Boolean

    Public Property istVerschaltungsModus As Boolean

    Public Sub kabelComponentVerschieben()
    End Sub

    Public Sub kabelDesAktivenModulsAbbrechenUndNeuZeichnen(ByVal p1 As Object)
    End Sub

    Public Sub kabelNachLinksErzeugen(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub kabelNachObenErzeugen(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub kabelNachRechtsErzeugen(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub kabelNachUntenErzeugen(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub keyControlGraphicsBoolean(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    ''' <summary>True, wenn Kabel Punkt fuer Punkt per Klick gezeichnet werden.</summary>
    Public Function klickModusKabelzeichnung() As Boolean
        Return Me.parentRoof.ModusKabelZeichnen = enumModusKabelZeichnen.Wegpunkte
    End Function

    Public Sub kontextAnpassen()
    End Sub

    Public Sub loescheKabelDesStranges(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub loescheModulfelder(ByVal p1 As Object)
    End Sub

    Public Property m_AnschlusskabelueberhangEnde As Single

    Public Property m_Anschlusskabelueberhang As Single

    Public Property m_PixelProM As Object

    Public Property m_moduleAbstand As Single

    Public Function manageLastDachzeichnung(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Property markierterBereich As RectangleF

    Public Property mausmodusAuswahl As Object

    Public Property maximalAnbauenAktiv As Boolean

    Public Sub naechstenKabelpunktSelektieren()
    End Sub

    Public Sub naechstesElementSelektieren()
    End Sub

    Public Sub naechstesModulSelektieren()
    End Sub

    Public Function objGraphikZeichnung(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Sub onModulAnordnungGeaendert(ByVal p1 As Object)
    End Sub

    Public Property p_OS As Single

    Public Property p_Offset As Single

    Public Property panelDraw As Object

    Public Property panelOffset As Single

    Public Function pfadeUeberschneidenSich(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Boolean
        Return False
    End Function

    Public Function pictureBoxRoof_MouseDown(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function


    Public Sub pointToRoofPoint(ByVal p1 As Object)
    End Sub

    Public Property positionInMM As PointF()

    Public Function prüfeVerbindungsHandles() As Boolean
        Return False
    End Function

    Public Property pvModulGroesseSkaliertIn_cmHoehe As Single

    Public Property pvModulGroesseSkaliertIn_cm As Single

    Public Property raster As Object

    Public Sub redrawSelection()
    End Sub

    Public Sub refreshModule()
    End Sub

    Public Sub removeDisturbObjekt(ByVal p1 As Object)
    End Sub

    Public Sub removeModul(ByVal p1 As Object)
    End Sub

    Public Sub reorderModuleEinesStrangesNachKabelanzahl(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Function reorderModuleEinesWechselrichters(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Sub res_InstanceCreateModulliste(ByVal p1 As Object)
    End Sub

    Public Sub resetAllSelectedModules()
    End Sub

    Public Sub resetAuswahl()
    End Sub

    Public Sub reverseReorderModuleEinesStrangesNachKabelanzahl(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property roof_height_cm As Single

    Public Property roof_width_cm As Single

    Public Function saveDachzeichnung(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Sub saveRoofBuffer()
    End Sub

    Public Sub scapeBorder(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub selectModuls(ByVal p1 As Object, Optional ByVal p2 As Object = Nothing)
    End Sub

    Public Sub selectedRoofIndexshiftStart(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub selectiereAllePVModules()
    End Sub

    Public Sub selectionModuleAborted()
    End Sub

    Public Sub setDruckDisturZone(ByVal p1 As Object)
    End Sub

    Public Function setGridBase(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Sub setModulSelektiert(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub setPVModulActive(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub setVertikalOderHorizontalGridOnSelectedDachkonstruktion()
    End Sub

    Public Sub setZoom(ByVal p1 As Object)
    End Sub

    Public Sub setzeAufstaenderung(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub setzeKabelAnfang(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub setzeKabelEnde(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub setzeKabel(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub

    Public Sub setzeMarkierung(ByVal p1 As Object)
    End Sub

    Public Sub setzeSichtbarkeitContextMenuItem(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub setzeStrangNummer(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub setzeZoom(ByVal p1 As Object)
    End Sub

    Public Sub sortiereHorVertKabel(ByVal p1 As Object)
    End Sub

    Public Property ssDach As Region

    Public Sub strangSelektieren(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property tempMasstab_px_mm As Single

    Public Sub transparentesModul(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property ttDachdaten As Object

    Public Sub unMarkAllPoints()
    End Sub

    Public Sub updateDatagrid()
    End Sub

    Public Function warnungWennGestellsystem(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Sub zeichneModulSelektiert(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub zeichneStrangverschaltungNeu(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub zoomen(ByVal p1 As Object)
    End Sub


    ''' <summary>Abstand der Kabel zueinander und zur Anschlussdose.</summary>
    Public Property KabelAbstand_cm As Single





    ''' <summary>Groesse eines Dachpunktes in Pixel bei der aktuellen Skalierung.</summary>
    Public ReadOnly Property RoofpointSize_px As Single
        Get
            Return Me.RoofpointSize_cm * Me.ScaleFactor
        End Get
    End Property

    Public Shared Function IsControlKeyPressed() As Boolean
        Return (Control.ModifierKeys And Keys.Control) = Keys.Control
    End Function

    Public Property DIRECTMODE As Boolean
    Public Property ANZEIGEMODUS_SeitenAnsicht As Boolean

    Private Shared Function GetText(ByVal p_TextNr As Integer) As String
        Return Galnelio.Sprache.Sprache.getText(p_TextNr)
    End Function

    Private Shared Function getMsg(ByVal p_TextKey As String) As String
        Return Galnelio.Sprache.Sprache.getText(p_TextKey)
    End Function

    Private Shared Function MeasureString(ByVal p_Graphic As Graphics, ByVal p_Text As String, ByVal p_Font As Font) As SizeF
        Return p_Graphic.MeasureString(p_Text, p_Font)
    End Function

    Private Shared Function ObjectInString(ByVal p_Objekt As Object) As String
        If p_Objekt Is Nothing Then Return String.Empty
        Return p_Objekt.ToString()
    End Function

    ''' <summary>Liest Texte der eingestellten Sprache ueber Schluessel oder Nummer.</summary>
    Private Class SprachTexte
        Public Function GetString(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function
        ''' <summary>Text der Nummer, oder der Ersatztext, wenn die Sprache keinen hat.</summary>
        Public Function getItemOrText(ByVal p_TextNr As Integer, ByVal p_Bereich As String, ByVal p_Ersatz As String) As String
            Dim text As String = Galnelio.Sprache.Sprache.getText(p_TextNr)
            If String.IsNullOrEmpty(text) Then Return p_Ersatz
            Return text
        End Function
        Public ReadOnly Property RoofComplete As String
            Get
                Return "RoofComplete"
            End Get
        End Property
        Public ReadOnly Property Item(ByVal p_TextNr As Integer) As String
            Get
                Return Galnelio.Sprache.Sprache.getText(p_TextNr)
            End Get
        End Property
    End Class

    Private Shared ReadOnly s_SprachTexte As New SprachTexte()

    Private Shared ReadOnly Property BaseLanguage As SprachTexte
        Get
            Return s_SprachTexte
        End Get
    End Property

    Private Shared ReadOnly Property rResolver As SprachTexte
        Get
            Return s_SprachTexte
        End Get
    End Property

    Private Shared ReadOnly Property Language As SprachTexte
        Get
            Return s_SprachTexte
        End Get
    End Property

    Public Sub AddKabelWegpunkt()
    End Sub

    Public Sub AddKabel(ByVal p1 As Object)
    End Sub

    Public Property AnzahlAusgewaehlteModule As Integer

    Public Function Ausschneiden() As Object
        Return Nothing
    End Function

    Public Property BackgroundImageVirtuellPVModul As Object

    Public Property BackgroundPicture As PictureBox

    Public Property DistanceFromGround As Object

    Public Property EavesDistance As Object

    Public Property Einteilung As Object

    Public Function GetAktivesKabel() As Object
        Return Nothing
    End Function

    Public Function GetAnschlussDoseAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetAnzahlSelektierterAnschlussDosen() As Integer
        Return 0
    End Function

    Public Function GetDachhakenAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetDachkonstruktionAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetDachobjektAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetDachpunktAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetKabelOffsetPixel() As Object
        Return Nothing
    End Function

    Public Function GetKabelPointAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetModulAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetSchieneAtPosition(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property HasFirst As Boolean

    Public Function HintergrundBild_Load() As Object
        Return Nothing
    End Function


    Public Property HooksPicture As PictureBox

    Public Property IsDrawing As Boolean

    Public Property ModulDreieckQuer As Object

    Public Property ModulDreieck As Object

    Public Property ModulQuer As Object

    Public Property ModuleSlope_math As Object

    Public Property ModulsPicture As PictureBox

    Public Property Modul As Object

    Public Sub MoveSelectedStructure(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property PictureBoxDrehung As PictureBox

    Public Property PictureBoxGenerator As PictureBox

    Public Sub PlaceModulAt(ByVal p1 As Object)
    End Sub


    Public Property RoofSize As Single

    Public Property RoofdisplayModus As Boolean

    Public Property RotationAngleModul As Object

    Public Sub SelectAnschlussDosenInMarkRectangle()
    End Sub

    Public Sub SelectStrangElements()
    End Sub

    Public Sub SetElementUnterMaus(ByVal p1 As Object)
    End Sub

    Public Property ShowModulRaster As Boolean

    Public Function SkaliereRegion(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Region
        Return Nothing
    End Function

    Public Property SkewedLengthTile As Object

    Public Property StatikVorhanden As Object

    Public Property ZeichneAusDateiIsGueltig As Object

    Public Property addDBInfo As Object

    Public Function aktualisiereAnsicht() As Object
        Return Nothing
    End Function

    Public Function drawRoof() As Object
        Return Nothing
    End Function

    Public Function einfuegen() As Object
        Return Nothing
    End Function

    Public Property gesperrt As Boolean

    Public Function getDacheckPunkteCM() As Object
        Return Nothing
    End Function

    Public Function getModulHoehe() As Object
        Return Nothing
    End Function

    Public Property hatElemente As Boolean

    Public Property hatModulbilder As Boolean

    Public Property istStatikUngueltig As Boolean

    Public Function kopieren() As Object
        Return Nothing
    End Function

    Public Sub neuSelectiertesElementMerken(Optional ByVal p1 As Object = Nothing)
    End Sub

    Public Sub ruecksetzeKabelSelectiertenstatus(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Function seitenansichtAnzeigen(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function selectiereAllePVModule() As Object
        Return Nothing
    End Function

    Public Function setDacheckPunkteCM(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function setModulHoehe(ByVal p1 As Object) As Object
        Return Nothing
    End Function



    ''' <summary>True, wenn die Position auf der freien Dachflaeche liegt und kein Dachobjekt sie belegt.</summary>
    Friend Function IstPositionFrei(ByVal p_Position As PointF) As Boolean
        If m_RoofRegionFree Is Nothing OrElse Not m_RoofRegionFree.IsVisible(p_Position) Then Return False
        If m_ListeStoerObjekte IsNot Nothing Then
            For Each objekt As Controls.Dachobjekt In m_ListeStoerObjekte
                If New Rectangle(objekt.Left, objekt.Top, objekt.Width, objekt.Height).Contains(Point.Round(p_Position)) Then Return False
            Next
        End If
        Return True
    End Function


    ''' <summary>
    ''' Liest eine gespeicherte Dachzeichnung ein: zuerst die Dacheckpunkte (gespeichert in mm, Y nach
    ''' oben, relativ zum tiefsten Punkt), dann Dachkonstruktion, Modulfelder, Module, Schienen,
    ''' Befestigung, Verblechung, Schatten, Anschlussdosen und Kabel in dieser Reihenfolge, so wie
    ''' toDatenDachzeichnung sie schreibt.
    ''' </summary>
    Public Sub RoofEinlesen(ByVal p_DatenDachzeichnung As Data.Dachzeichnung)
        If p_DatenDachzeichnung Is Nothing Then Exit Sub

        If p_DatenDachzeichnung.ListeDachEckpunkte IsNot Nothing AndAlso p_DatenDachzeichnung.ListeDachEckpunkte.Count > 0 Then
            Dim punkte_cm As New List(Of PointF)
            For Each eckpunkt As Data.RoofPoint In p_DatenDachzeichnung.ListeDachEckpunkte
                ' 2500 mm nach rechts und 1200 mm nach oben werden (250 cm, -120 cm).
                punkte_cm.Add(New PointF(eckpunkt.DirektePosition_mm.X / 10.0F, -eckpunkt.DirektePosition_mm.Y / 10.0F))
            Next
            Me.Dacheckpunkte_cm = punkte_cm.ToArray()
        End If

        Me.LeseDachkonstruktionEin(p_DatenDachzeichnung)
        Me.LeseQuerlattungEin(p_DatenDachzeichnung)
        Me.LesePVModulFelderEin(p_DatenDachzeichnung)
        Me.LesePVModuleEin(p_DatenDachzeichnung)
        Me.LeseZusammenhaengendeModulfelderEin(p_DatenDachzeichnung)
        Me.LeseSchienenEin(p_DatenDachzeichnung)
        Me.LeseBefestigungsmittelEin(p_DatenDachzeichnung)
        Me.LeseBuegelEin(p_DatenDachzeichnung)
        Me.LeseVerblechungEin(p_DatenDachzeichnung)
        Me.LeseSchattenEin(p_DatenDachzeichnung)
        Me.LeseAnschlussDosenEin(p_DatenDachzeichnung)
        Me.LeseKabelZwischenAnschlussDosenEin(p_DatenDachzeichnung)
    End Sub


    ''' <summary>True, wenn sich die Strecken (x1,y1)-(x2,y2) und (x3,y3)-(x4,y4) schneiden; Beruehrung an den Enden zaehlt nicht.</summary>
    Public Function isIntersect(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single,
                                ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single) As Boolean
        Dim nenner As Single = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3)
        ' Parallele Strecken schneiden sich nicht.
        If nenner = 0 Then Return False
        Dim t As Single = ((x3 - x1) * (y4 - y3) - (y3 - y1) * (x4 - x3)) / nenner
        Dim u As Single = ((x3 - x1) * (y2 - y1) - (y3 - y1) * (x2 - x1)) / nenner
        Return t > 0 AndAlso t < 1 AndAlso u > 0 AndAlso u < 1
    End Function

    ''' <summary>Linker Rand des Modulfeldes mit der ID in mm, 0 wenn es das Feld nicht gibt.</summary>
    Public Function ModulfeldX(ByVal p_ModulfeldID As Integer) As Decimal
        For Each mf As Controls.ModulField In Me.ListeModulFelder
            If mf.ID = p_ModulfeldID Then Return CDec(mf.Left_mm)
        Next
        Return 0
    End Function

    Private Shared Sub Log(ByVal p_Text As String)
        System.Diagnostics.Trace.WriteLine(p_Text)
    End Sub

    ''' <summary>Vor dem Oeffnen des Dach-Kontextmenues: Eintraege passend zur Ansicht setzen.</summary>
    Private Sub checkContextMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.AnsichtGeandertUndSetztKontextMenue()
        Me.checkBearbeitenItemAnzeigen()
    End Sub

    ''' <summary>Farbe der Linien von Sueden nach Westen/Norden in der Ausrichtungsanzeige.</summary>
    Public ReadOnly Property getOTWDrawingPen As Color
        Get
            Return Color.DarkBlue
        End Get
    End Property

    ''' <summary>Von Modulen belegte Flaeche der Zeichnung.</summary>
    Public ReadOnly Property BelegterBereich As Region
        Get
            Dim bereich As New Region(Rectangle.Empty)
            For Each modul As Controls.PVModul In Me.ListePVModule
                bereich.Union(New Rectangle(modul.Left, modul.Top, modul.Width, modul.Height))
            Next
            Return bereich
        End Get
    End Property

    ''' <summary>Abstand des aeusseren Rahmens um die Zeichnung in cm: die halbe Dachpunktgroesse.</summary>
    Public ReadOnly Property getOuterRectOffset As Single
        Get
            Return Me.RoofpointSize_cm / 2
        End Get
    End Property

    ''' <summary>Anschlussdose des Moduls, das ueber dem Modul der gegebenen Dose liegt.</summary>
    Public Function getAnschlussDoseZuModulOben(ByVal p_AnschlussDose As Controls.AnschlussDosePVModul) As Controls.AnschlussDosePVModul
        If p_AnschlussDose Is Nothing Then Return Nothing
        For Each modul As Controls.PVModul In Me.ListePVModule
            If modul.IDAnschlussDose = p_AnschlussDose.IDAnschlussDose Then
                Dim modulOben As Controls.PVModul = getPVModulLautRichtungVonReferenzModul(Galnelio.Typ.Richtung.OBEN, modul, Me.ListePVModule)
                If modulOben Is Nothing Then Return Nothing
                Return Me.getAnschlussDoseUeberID(modulOben.IDAnschlussDose)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Das gerade bearbeitete Kabel der Kabeltrasse.</summary>
    Public Property getSelectedRaceway As Controls.Kabel

    ''' <summary>
    ''' Setzt den Massstab der Zeichnung (Pixel je cm) und rechnet alle Elemente auf ihn um.
    ''' </summary>
    Public Sub SetScale(ByVal p_ScaleFactor As Single)
        m_ScaleFactor = p_ScaleFactor
        Dim x As Single = m_OffsetXTemp_cm
        Dim y As Single = m_OffsetYTemp_cm
        For Each modul As Controls.PVModul In Me.ListePVModule
            ScaleModul(modul, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each objekt As Controls.Dachobjekt In Me.ListeStoerObjekte
            ScaleDachobjekt(objekt, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each schiene As Controls.Rail In Me.ListeSchienen
            ScaleRail(schiene, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each haken As Controls.RafterPoint In Me.RafterPoints
            ScaleRafterPoint(haken, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each dk As Controls.Dachkonstruktion In Me.ListeDachkonstruktion
            ScaleDachkonstruktion(dk, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each buegel As Controls.Buegel In Me.ListeBuegel
            ScaleBuegel(buegel, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each blech As Controls.Verblechung In Me.ListeVerblechungen
            ScaleVerblechung(blech, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each dose As Controls.AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
            ScaleAnschlussDose(dose, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        For Each kabel As Controls.Kabel In Me.listeKabel
            ScaleKabel(kabel, p_ScaleFactor, p_ScaleFactor, x, y)
        Next
        Me.Invalidate()
    End Sub

    ''' <summary>Vergroessert den Massstab um den Faktor; 1 rechnet die Elemente auf den aktuellen Massstab um.</summary>
    Public Sub setRoofScale(ByVal p_Faktor As Single)
        Me.SetScale(m_ScaleFactor * p_Faktor)
    End Sub

    Public Sub RoofScale(ByVal p_Faktor As Single)
        Me.setRoofScale(p_Faktor)
    End Sub

    Private Shared ReadOnly Property LanguageItems As SprachTexte
        Get
            Return s_SprachTexte
        End Get
    End Property

End Class
