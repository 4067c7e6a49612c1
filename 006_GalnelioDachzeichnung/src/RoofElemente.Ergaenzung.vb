Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

Partial Public Class RoofElemente


    ''' <summary>Die Ebene, in der die Zeichnung steht (drawKabel zeichnet in der Verkabelungsebene alle Kabel): der Dachmodus.</summary>
    Public ReadOnly Property ActualModus As enumDachModus
        Get
            Return Me.DachModus
        End Get
    End Property

    ''' <summary>Die Flaeche eines Moduls, die der freien Dachflaeche zugeschlagen wird: seine ausgepraegte Region.</summary>
    Public Function AddRegionModul(ByVal p_Region As Region, ByVal p_Groesse_mm As Object, ByVal p_Grundmontierung As Object, ByVal p4 As Object) As Region
        Return p_Region
    End Function

    ''' <summary>Mit Strg aufgespannt: auch die Hindernisse im Markierungsrechteck kommen zur Auswahl.</summary>
    Public Sub AddToSelection()
        For Each objekt As Controls.Dachobjekt In m_ListeStoerObjekte
            If m_MarkRectAngleF.IntersectsWith(New RectangleF(objekt.Left, objekt.Top, objekt.Width, objekt.Height)) Then objekt.Selected = True
        Next
        Me.UpdateRoofElemente()
    End Sub




    ''' <summary>Zeigt den Stand nach dem Wechsel der Ansicht.</summary>
    Public Sub AktualisiereStatus()
        parentRoof.UpdateStatus()
    End Sub

    Public Property AktuelleModulbezeichnung As Object

    Public Property AktuellesKabel As Object



    Public Property AnschlussDoseGroesse As Single

    Public Property AnzahlGetauschterModule As Integer

    ''' <summary>Zahl der markierten (ausgewaehlten) Module.</summary>
    Public ReadOnly Property AnzahlMakierterModule As Integer
        Get
            If m_ListePVModule Is Nothing Then Return 0
            Return m_ListePVModule.FindAll(Function(modul As Controls.PVModul) modul.Selected).Count
        End Get
    End Property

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

    ''' <summary>Die Zeichnung rollt in jeder Ansicht mit, wie init_pictureBoxen es einrichtet.</summary>
    Public Function AutoScrollAktiv() As Boolean
        Return True
    End Function

    Private m_BauelementEbene As Bildebene

    ''' <summary>Bildebene BauelementEbene, bei Bedarf angelegt.</summary>
    Public Property BauelementEbene As Bildebene
        Get
            If m_BauelementEbene Is Nothing Then m_BauelementEbene = New Bildebene(Me)
            Return m_BauelementEbene
        End Get
        Set(ByVal value As Bildebene)
            m_BauelementEbene = value
        End Set
    End Property

    Public Property BefestigungsBreite As Single



    ''' <summary>
    ''' Das Rechteck (Pixel) der gueltigen Dachflaeche nach Abzug der Raender, in dem Module liegen
    ''' koennen: die Flaeche in mm, wie die Module umgerechnet (mm / 10 * MultFaktor + Versatz).
    ''' </summary>
    Public Function BerechneRoofTop() As RectangleF
        Dim flaeche_mm As RectangleF
        Using grafik As Graphics = Me.CreateGraphics()
            flaeche_mm = Me.GetRegionValidReal(0, False).GetBounds(grafik)
        End Using
        Return New RectangleF(flaeche_mm.X / 10 * Me.MultFaktor + m_OffsetXTemp_cm + Rahmenbreite / 2, _
                              flaeche_mm.Y / 10 * Me.MultFaktor + m_OffsetYTemp_cm + Rahmenbreite / 2, _
                              flaeche_mm.Width / 10 * Me.MultFaktor, flaeche_mm.Height / 10 * Me.MultFaktor)
    End Function

    ''' <summary>Nach dem Klick auf ein Modul: bei aktiver Verschattung des Dachs ihre Schatten neu, wie DeselectRoof sie nimmt.</summary>
    Public Function BerechneVerschattung() As Object
        If parentRoof.Verschattung.Aktiv Then
            Me.SchattenBerechnen(Nothing)
            Me.SchattenZeichnen(Nothing)
        End If
        Return Nothing
    End Function

    ''' <summary>Das Band, in dem SetDachkonstruktion Pfetten und Latten legt: das Dach von oben bis unten (RoofTop_mm, RoofBottom_mm).</summary>
    Public ReadOnly Property BereichOben_mm As Single
        Get
            Return Me.RoofTop_mm
        End Get
    End Property

    Public ReadOnly Property BereichUnten_mm As Single
        Get
            Return Me.RoofBottom_mm
        End Get
    End Property

    Public Property Bereich As RectangleF


    ''' <summary>
    ''' Vor der Strangverschaltung: die Module gezeigt wie in der Modulebene (DeselectRoof), die Verteilung der Module nach
    ''' Wechselrichter und Strang neu (sortDicVerteilungStrangverschaltung, die nur gezeigte Module nimmt).
    ''' </summary>
    Public Sub BereiteStrangverschaltungVor()
        Me.DeselectRoof(False)
        Me.sortDicVerteilungStrangverschaltung = Nothing
        Me.sortDicVerteilungStrangverschaltungNeuSetzen()
    End Sub

    Public Property Bitmap_Sel As Bitmap

    Public Property Bitmap As Bitmap

    ''' <summary>The roof's sheet ribs (AbstandHochSicken_cm ...) under the names SetDachkonstruktion reads; a held 0 made its rib loop endless.</summary>
    Public ReadOnly Property BlechAbstand_mm As Single
        Get
            Return CSng(Me.AbstandHochSicken_cm)
        End Get
    End Property

    Public ReadOnly Property BlechBreite_mm As Single
        Get
            Return CSng(Me.BreiteHochSicke_cm)
        End Get
    End Property

    Public ReadOnly Property BlechStart_mm As Single
        Get
            Return CSng(Me.AbstandErsteHochSicke_cm)
        End Get
    End Property

    Public Property BorderWidth As Single

    Public Property BreiteDerPanele As Single

    Public Property BufferedGraphic As Object


    Public Sub BuildContextMenuDetailH(ByVal p1 As Object)
    End Sub

    Public Sub BuildContextMenuHindernis(ByVal p1 As Object)
    End Sub

    ''' <summary>
    ''' Modulraster-Menue: Startpunkt markieren, Raster aktivieren und deaktivieren. Die beiden
    ''' Rastereintraege heissen so, wie ModulRaster sie ueber SetMenuItemVisible umschaltet
    ''' (MENU_ITEM_3036 aktivieren, MENU_ITEM_3180 deaktivieren; anfangs ist kein Raster aktiv).
    ''' </summary>
    Public Sub BuildContextMenuMarkerL(ByVal p_ContextMenu As ContextMenu)
        modulRasterItem = NeuerEintrag("modulRasterItem")
        addModulRasterItem = NeuerEintrag("addModulRasterItem")
        rasterAktivierenRoofElementItem = NeuerEintrag("MENU_ITEM_3036")
        rasterDeaktivierenRoofElementItem = NeuerEintrag("MENU_ITEM_3180")
        rasterDeaktivierenRoofElementItem.Visible = False
        AddHandler addModulRasterItem.Click, AddressOf Me.addModulInRasterItem_Click
        AddHandler rasterAktivierenRoofElementItem.Click, AddressOf Me.rasterAktivierenItem_Click
        AddHandler rasterDeaktivierenRoofElementItem.Click, AddressOf Me.rasterDeaktivierenItem_Click
        modulRasterItem.MenuItems.Add(addModulRasterItem)
        modulRasterItem.MenuItems.Add(rasterAktivierenRoofElementItem)
        modulRasterItem.MenuItems.Add(rasterDeaktivierenRoofElementItem)
        p_ContextMenu.MenuItems.Add(modulRasterItem)
    End Sub

    ''' <summary>Eintraege, die die Anzeige der Dachausrichtung (First und Sueden) ein- und ausschalten.</summary>
    Public Sub BuildContextMenuNeigung(ByVal p_ContextMenu As ContextMenu)
        ausrichtungAnzeigen = NeuerEintrag("ausrichtungAnzeigen")
        ausrichtungAusblenden = NeuerEintrag("ausrichtungAusblenden")
        AddHandler ausrichtungAnzeigen.Click, Sub(sender As Object, e As EventArgs) parentRoof.AusrichtungAnzeigen(True)
        AddHandler ausrichtungAusblenden.Click, Sub(sender As Object, e As EventArgs) parentRoof.AusrichtungAnzeigen(False)
        p_ContextMenu.MenuItems.Add(ausrichtungAnzeigen)
        p_ContextMenu.MenuItems.Add(ausrichtungAusblenden)
    End Sub


    Public Sub BuildContextMenuStoerObjektineinemFeld()
    End Sub


    ''' <summary>Vereinfachte Belegung: das Dach mit einem Klick hochkant oder quer voll belegen.</summary>
    Public Sub BuildContextMenuVereinfacht(ByVal p_ContextMenu As ContextMenu)
        Dim vollHochkant As Galnelio.Zeichnung.Controls.Menue.MenuItem = NeuerEintrag("AddModulVollItem")
        Dim vollQuer As Galnelio.Zeichnung.Controls.Menue.MenuItem = NeuerEintrag("AddModulQuerformatVollItem")
        AddHandler vollHochkant.Click, AddressOf Me.AddModulVollItem_Click
        AddHandler vollQuer.Click, AddressOf Me.AddModulQuerformatVollItem_Click
        p_ContextMenu.MenuItems.Add(vollHochkant)
        p_ContextMenu.MenuItems.Add(vollQuer)
    End Sub

    Public Sub ButtonDACHLoeschen(ByVal p1 As Object)
    End Sub

    Public Property CheckForVerschattung As Boolean




    Public Sub CleanupRoofModuleAfterStatikBerechnung()
    End Sub



    ''' <summary>Ohne geschlossenen Umriss (eine einzelne Dachkante) hat das Dach keine Flaeche.</summary>
    Public Sub ClearRoof()
        Me.ClearRoofShape()
    End Sub

    ''' <summary>Kopiert die markierten Module (oder das markierte Hindernis) in die Zwischenablage der Zeichnung.</summary>
    Public Sub CopyMakierterModulToClipBoard()
        Me.copySelection()
    End Sub


    ''' <summary>Schneidet die markierten Module aus: Kopien kommen in die Zwischenablage, die Module werden entfernt.</summary>
    Public Sub CutMakierterModulToClipBoard()
        Me.setzeTemporaerePVModuleListe()
        Me.DeleteAllSelectedModule()
    End Sub

    ''' <summary>Die Daten der Dachzeichnung (DatenZeichnung des Daches).</summary>
    Public ReadOnly Property DachDaten As Data.Dachzeichnung
        Get
            Return parentRoof.DatenZeichnung
        End Get
    End Property

    Private m_DachEbene As Bildebene

    ''' <summary>Bildebene DachEbene, bei Bedarf angelegt.</summary>
    Public Property DachEbene As Bildebene
        Get
            If m_DachEbene Is Nothing Then m_DachEbene = New Bildebene(Me)
            Return m_DachEbene
        End Get
        Set(ByVal value As Bildebene)
            m_DachEbene = value
        End Set
    End Property

    Public Property DachHoehe_mm As Single


    Public Sub DachKonstruktionsreset()
    End Sub



    ''' <summary>Umriss des Daches aus den Dachpunkten (GetDachPfad).</summary>
    Public ReadOnly Property DachPfad As Drawing2D.GraphicsPath
        Get
            Return Me.GetDachPfad()
        End Get
    End Property

    Public Property DachPunktPositionX_Rel As Object

    ''' <summary>Das Rechteck um die Dachpunkte, in deren Einheit (cm der Zeichnung, mit dem Versatz m_OffsetXTemp_cm).</summary>
    Public ReadOnly Property DachRechteck As RectangleF
        Get
            Return Me.GetDachPfad().GetBounds()
        End Get
    End Property


    Public Property Dach_Modus As Boolean

    Public Property Dachflaeche As Object


    Public Sub DachkonstruktionenAktualisieren(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property DachmodulMasstabAuswahl As Object

    Public Property DachmodulMasstabProzent As Single




    ''' <summary>
    ''' Entfernt die Schatten der Modulreihen mit der ShadyID. Eine ShadyID ohne Index
    ''' ("id_PVModulRow_5") steht fuer alle Reihen des Feldes ("id_PVModulRow_5_0", "id_PVModulRow_5_1" ...).
    ''' </summary>
    Public Sub DeleteVerschattungPVModul(ByVal p_ShadyID As String)
        If m_arrSchatten Is Nothing Then Exit Sub
        m_arrSchatten.RemoveAll(Function(schatten As Data.Shadow) schatten.ShadyID = p_ShadyID OrElse (schatten.ShadyID IsNot Nothing AndAlso schatten.ShadyID.StartsWith(p_ShadyID & "_")))
    End Sub

    ''' <summary>Hebt die Markierung aller Modulfelder auf.</summary>
    Public Sub DeselectAllModulFields(Optional ByVal p1 As Object = Nothing)
        For Each feld As Controls.ModulField In m_ListeModulFelder
            feld.Markiert = False
        Next
        Me.Invalidate()
    End Sub




    ''' <summary>Der Versatz der Zeichnung (Pixel), um den die Ecken des Daches auf ihr liegen.</summary>
    Public ReadOnly Property DrawingOffset As PointF
        Get
            Return New PointF(m_OffsetXTemp_cm, m_OffsetYTemp_cm)
        End Get
    End Property

    Public Sub DrawnDachkonstruktion(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    ''' <summary>Die Bildebene des Daches (PictureBoxDach).</summary>
    Public Property Ebene_Dach As PictureBox
        Get
            Return Me.PictureBoxDach
        End Get
        Set(ByVal value As PictureBox)
            Me.PictureBoxDach = value
        End Set
    End Property

    Private m_EbeneModule As Bildebene

    ''' <summary>Die Bildebene der Module, bei Bedarf angelegt.</summary>
    Public Property Ebene_Module As PictureBox
        Get
            If m_EbeneModule Is Nothing Then m_EbeneModule = New Bildebene(Me)
            Return m_EbeneModule
        End Get
        Set(ByVal value As PictureBox)
            m_EbeneModule = TryCast(value, Bildebene)
        End Set
    End Property

    ''' <summary>Die Bildebene der Verschattung (PictureBoxSchatten).</summary>
    Public Property Ebene_Verschattung As PictureBox
        Get
            Return Me.PictureBoxSchatten
        End Get
        Set(ByVal value As PictureBox)
            Me.PictureBoxSchatten = value
        End Set
    End Property

    ''' <summary>Groesse der Bildebenen: die ganze (auch gescrollte) Zeichenflaeche.</summary>
    Public ReadOnly Property EbenenGroesse As Size
        Get
            Return Me.DisplayRectangle.Size
        End Get
    End Property


    Public Property EmpiricalWidth As Single



    Public Property EntstehtEinFehlerBeimHinzufügenNeuenModulfeldes As Object

    ''' <summary>
    ''' Die Kabel der Verkabelungsebene: jedes Modul mit seiner Anschlussdose (VerkabelungsEbeneVorbereiten), die Kabelliste
    ''' der Zeichnung; ohne Kabel legt der Benutzer sie im Kabelmodus (RoofAnsichtGeandert).
    ''' </summary>
    Public Sub ErmittleKabel()
        Me.VerkabelungsEbeneVorbereiten()
        If Me.listeKabel Is Nothing Then Me.listeKabel = New List(Of Controls.Kabel)
    End Sub



    Public Property ExterneBerechnung As Object

    Public Function FIX_MultipleSelectionOfAModul() As Object
        Return Nothing
    End Function

    Public Property FrameAbstandLinks_cm As Single

    Public Property FrameAbstandOben_cm As Single

    Public Property FrameAbstandRechts_cm As Single

    Public Property FrameAbstandUnten_cm As Single



    Public Property GapSize As Single

    Public Property Geaendert As Boolean

    Public Function GenerateRegionCopy(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object, ByVal p5 As Object) As Object
        Return Nothing
    End Function

    Public Property GestellObjekt As Object



    Public Function GetArrayDachPositionInPixelLeftBottomIsZeroOnModulfield() As Object
        Return Nothing
    End Function

    ''' <summary>Die Flaeche (Pixel), die das Modul auf der Zeichenflaeche einnimmt.</summary>
    Public Function GetAusgepraegteRegionModul(ByVal p_Modul As Controls.PVModul) As Region
        Return New Region(New Rectangle(p_Modul.Left, p_Modul.Top, p_Modul.Width, p_Modul.Height))
    End Function



    Public Function GetDachausschnitte(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function



    ''' <summary>Die Region in Koordinaten der Bildebenen; diese liegen bei (0, 0) der Zeichenflaeche.</summary>
    Public Function GetEbenenRegion(ByVal p_Region As Region) As Region
        Return p_Region
    End Function

    Public Function GetEinspeisung(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Function GetKabel(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function GetListeAllerObjekte() As Object
        Return Nothing
    End Function



    Public Function GetNachbarAnschlussDose(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    ''' <summary>Die ID des Modulfeldes (und damit seiner Modulreihen), in dem das Modul mit der ID liegt; -1, wenn keines.</summary>
    Public Function GetPVModulRow(ByVal p_ModulID As Integer) As Integer
        For Each feld As Controls.ModulField In m_ListeModulFelder
            If feld.arrPVmodule IsNot Nothing AndAlso feld.arrPVmodule.Contains(p_ModulID) Then Return feld.ID
        Next
        Return -1
    End Function


    Public Function GetProjektionRechteck(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Rectangle
        Return Nothing
    End Function




    Public Function GetRegionFromModulBody(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function

    ''' <summary>Die Fläche eines Moduls aus seinen Eckpunkten in mm (PVModul.getPointsInMM); die Module liegen achsparallel
    ''' (angle_deg setzt nichts), die Fläche ist das Rechteck der Ecken.</summary>
    Public Function GetRegionPolygon(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Dim ecken As Point() = CType(p1, Point())
        Return New Region(Rectangle.FromLTRB(ecken.Min(Function(p) p.X), ecken.Min(Function(p) p.Y), ecken.Max(Function(p) p.X), ecken.Max(Function(p) p.Y)))
    End Function




    ''' <summary>
    ''' Die gesperrte Flaeche in mm, wie die Lage der Module (LocationInMM, von oben links): die Hindernisse auf dem Dach,
    ''' ihre Umrisse in Pixeln (GetRealRegion) ohne den Versatz der Zeichnung und durch den Massstab; Nothing ohne Hindernis.
    ''' </summary>
    Public Function GetSperrRegion() As Region
        If m_ListeStoerObjekte.Count = 0 Then Return Nothing
        Dim sperre As New Region(Rectangle.Empty)
        For Each objekt As Controls.Dachobjekt In m_ListeStoerObjekte
            sperre.Union(objekt.GetRealRegion(-m_OffsetXTemp_cm, -m_OffsetYTemp_cm))
        Next
        Using inMm As New System.Drawing.Drawing2D.Matrix()
            inMm.Scale(10 / Me.ScaleFactor, 10 / Me.ScaleFactor)
            sperre.Transform(inMm)
        End Using
        Return sperre
    End Function



    Public Property GetUnvalidRegionReal As Object

    Public Property GitGraphik As Object

    Public Property GrundMoniereung As Object


    Public Sub HidePVModulForm()
    End Sub

    Public Property HintergrundbildTransparenzProzent As Single

    Public Property HintergrundbildZoomProzent As Single

    ''' <summary>Die Bildebene des Hintergrunds (PictureBoxHintergrund).</summary>
    Public Property Hintergrundebene As PictureBox
        Get
            Return Me.PictureBoxHintergrund
        End Get
        Set(ByVal value As PictureBox)
            Me.PictureBoxHintergrund = value
        End Set
    End Property

    Public Property HoeheInMM As Single

    Public Sub HorizontAktualisieren(ByVal p1 As Object)
    End Sub



    Public Property IsLoaded As Boolean


    Public Property IsLoeschModus As Boolean

    Public Property IsNewRoof As Boolean




    Public Property IsReplacingPVModulEinheitenInStrangverschaltung As Boolean



    Public Property IsTauschModus As Boolean

    Public Function IsanschlussdoseVertikalSetzen(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Property IstAbgeleitet As Boolean



    ''' <summary>True, wenn die Dachkonstruktion der Zeichnung ein Blechdach ist.</summary>
    Public Function IstBlechdach(ByVal p_DatenDachzeichnung As Data.Dachzeichnung) As Boolean
        Return p_DatenDachzeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH
    End Function


    Public Function IstDirekteVerbindungMoeglich(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function

    Public Property IstFesteFarbskala As Boolean


    Public Property IstKontextMenuGeteilt As Boolean


    ''' <summary>
    ''' True, wenn der Bereich frei ist und das Modul ganz in der gueltigen Flaeche liegt, auf keinem Hindernis und
    ''' keinem anderen Modul (die belegte Flaeche p_BelegteRegion ist in Pixeln, HasModulOn prueft die Module).
    ''' </summary>
    Public Function IstModulPositionGueltig(ByVal p_BereichFrei As Boolean, ByVal p_PruefungUebersprungen As Boolean, ByVal p_Modul As Controls.PVModul, ByVal p_BelegteRegion As Region, ByVal p_GueltigerBereich As Region) As Boolean
        If p_Modul Is Nothing OrElse Not p_BereichFrei Then Return False
        Return Me.PruefeModulPosition(Nothing, Nothing, p_Modul, Me.GetSperrRegion(), p_GueltigerBereich)
    End Function

    Public Property KabelBreite As Single


    ''' <summary>Legt die Kabel des Strangs p_StrangNr am Wechselrichter p_WRNr (-1, -1: aller Straenge) zwischen den Anschlussdosen.</summary>
    Public Sub KabelFuerStrangErzeugen(ByVal p_WRNr As Object, ByVal p_StrangNr As Object)
        Me.erzeugeKabelZwischenAnschlussDose(CInt(p_WRNr), CInt(p_StrangNr))
    End Sub

    Public Property KabelRichtung As Object

    Public Sub KabelSpeichern()
    End Sub






    Public Property KontaktverbindungRect As RectangleF


    Private m_Koordinatenebene As Bildebene

    ''' <summary>Bildebene Koordinatenebene, bei Bedarf angelegt.</summary>
    Public Property Koordinatenebene As Bildebene
        Get
            If m_Koordinatenebene Is Nothing Then m_Koordinatenebene = New Bildebene(Me)
            Return m_Koordinatenebene
        End Get
        Set(ByVal value As Bildebene)
            m_Koordinatenebene = value
        End Set
    End Property

    Public Property Laenge_m_Real As Single

    Public Property LattenStart_X As Object

    Public Property ListOfDivisonCount As Integer

    ''' <summary>Das Dach wurde neu berechnet: die fuer die alte Belegung berechneten Schatten entfallen.</summary>
    Public Sub LoescheDachnachberechung(ByVal p_zeigeKeineMeldungAn As Boolean, ByVal p_NeuBerechnen As Boolean)
        Me.clearSchatten()
    End Sub



    Public Sub MakierteModuleSortieren()
    End Sub

    ''' <summary>Hebt die Markierung aller einzeln markierten Module auf.</summary>
    Public Sub MakierungModuleEinzelneAufheben()
        Me.DeselectAllSelectedModule()
    End Sub

    Public Property ManuellesKabel As Object

    Public Sub MarkiereKabel(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    ''' <summary>Entfernt das Markierungsrechteck und den markierten Bereich.</summary>
    Public Sub MarkierungEntfernen()
        m_MarkRectAngleF = RectangleF.Empty
        Me.markierterBereich = RectangleF.Empty
        Me.Invalidate()
    End Sub

    ''' <summary>Die Ebene der Markierung eines gezogenen Dachpunktes (PunktEbene, die DrawRoofpointSpur mit der Spur leert).</summary>
    Public ReadOnly Property MarkierungsLayer As Bildebene
        Get
            Return Me.PunktEbene
        End Get
    End Property

    Public Property MarkingStrangVerschaltung As Object

    Public Property MassstabX As Object

    Public Property MassstabY As Object

    Private m_Massstabebene As Bildebene

    ''' <summary>Bildebene Massstabebene, bei Bedarf angelegt.</summary>
    Public Property Massstabebene As Bildebene
        Get
            If m_Massstabebene Is Nothing Then m_Massstabebene = New Bildebene(Me)
            Return m_Massstabebene
        End Get
        Set(ByVal value As Bildebene)
            m_Massstabebene = value
        End Set
    End Property

    Public Property MausAbsolutPosition As Object

    Public Property MaxOffsetVerblechungX_cm As Single

    Public Property MaxOffsetVerblechungY_cm As Single


    Public Property Messung As Object

    Public Property MindestAbstand_mm As Single

    Public Sub ModulFelderRasterGrid()
    End Sub

    Public Sub ModulFieldAbwählen()
        Me.DeselectAllModulFields()
    End Sub

    Public Property ModulID As Integer

    Public Property ModulMarking As Object

    Public Property ModulRasterBereich As RectangleF

    Public Function ModulRasterEntfernen(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property ModulTransparenz As Object

    Public Property ModulVerbindungModus As Boolean


    Public Property Modulansicht As Object

    Public Sub ModulbilderLaden()
    End Sub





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


    ''' <summary>True, wenn das Dach gesperrt ist und keine Module platziert werden.</summary>
    Public Function ModulplatzierungGesperrt() As Boolean
        Return Me.gesperrt
    End Function

    ''' <summary>Die Ebene der Zeichnung, nach der Maus und Anschlussdosen fragen: der Dachmodus.</summary>
    Public ReadOnly Property Modus As enumDachModus
        Get
            Return Me.DachModus
        End Get
    End Property

    Public Property MouseDownLocation As PointF



    ''' <summary>Faktor mm/10 zu Pixel bei der Platzierung: der Zoom (ScaleFactor).</summary>
    Public ReadOnly Property MultFaktor As Single
        Get
            Return Me.ScaleFactor
        End Get
    End Property

    ''' <summary>Zeichnet die Module an ihrer neuen Lage.</summary>
    ''' <summary>Nach dem Verschieben: die Zeichnung, ein Bild, wird neu gemalt (ein Invalidate zeigte die Module an der alten Stelle).</summary>
    Public Sub NachVerschieben()
        Me.UpdateRoofElemente()
    End Sub


    ''' <summary>Die ModulID ist der Index des Moduls in der Liste: nach dem Entfernen wird neu nummeriert.</summary>
    Public Sub NeuNummerierenModule()
        For i As Integer = 0 To m_ListePVModule.Count - 1
            m_ListePVModule(i).ModulID = i
        Next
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




    ''' <summary>Die Bildebene des Daches: das Feld pictureBoxRoof, unter dem die Zeichnung sie anspricht.</summary>
    Public Property PictureBoxDach As PictureBox
        Get
            Return Me.pictureBoxRoof
        End Get
        Set(ByVal value As PictureBox)
            Me.pictureBoxRoof = value
        End Set
    End Property

    Public Property PictureBoxHintergrund As PictureBox

    Public Property PictureBoxSchatten As PictureBox


    Public Property PlacementNeighbourMeasure As Object

    Public Property Platzierungsbereich As RectangleF

    Public Sub PrepareGestellsystem()
    End Sub



    ''' <summary>
    ''' True, wenn das Modul ganz in der gueltigen Flaeche liegt, keinen Sperrbereich beruehrt und
    ''' kein anderes Modul an seiner Stelle liegt.
    ''' </summary>
    Public Function PruefeModulPosition(ByVal p1 As Object, ByVal p2 As Object, ByVal p_Modul As Controls.PVModul, ByVal p_SperrRegion As Region, ByVal p_GueltigeRegion As Region) As Boolean
        ' Die Flaechen sind in mm (GetRegionValidReal), wie die Lage des Moduls in LocationInMM.
        Dim modul_mm As New Rectangle(p_Modul.locationInMM, Size.Round(p_Modul.sizeInMM))
        ' Geprueft wird in cm: Mono's GDI+ rastert Flaechen aus Pfaden mit einem Bit je Einheit in
        ' hoechstens 262144 Bytes, ein Dach von 8 m x 5 m in mm waere zu gross (OutOfMemory).
        Dim inCm As New System.Drawing.Drawing2D.Matrix()
        inCm.Scale(0.1F, 0.1F)
        Dim modul_cm As New Region(modul_mm)
        modul_cm.Transform(inCm)
        If p_SperrRegion IsNot Nothing Then
            Dim gesperrt As Region = p_SperrRegion.Clone()
            gesperrt.Transform(inCm)
            gesperrt.Intersect(modul_cm)
            Using grafik As Graphics = Me.CreateGraphics()
                If Not gesperrt.IsEmpty(grafik) Then Return False
            End Using
        End If
        If p_GueltigeRegion IsNot Nothing Then
            Dim gueltig_cm As Region = p_GueltigeRegion.Clone()
            gueltig_cm.Transform(inCm)
            If Not Me.IsRegionInRegion(modul_cm, gueltig_cm) Then Return False
        End If
        Return Not Me.HasModulOn(modul_mm)
    End Function

    Private m_PunktEbene As Bildebene

    ''' <summary>Bildebene PunktEbene, bei Bedarf angelegt.</summary>
    Public Property PunktEbene As Bildebene
        Get
            If m_PunktEbene Is Nothing Then m_PunktEbene = New Bildebene(Me)
            Return m_PunktEbene
        End Get
        Set(ByVal value As Bildebene)
            m_PunktEbene = value
        End Set
    End Property

    Public Property Rahmenbreite_cm As Single

    Public Property Rahmenbreite As Single

    Public Sub RaiseDachelementChangedEvent(ByVal p1 As Object)
    End Sub


    Public Property Randabstand As Single

    ''' <summary>Raster des Gestellherstellers: nach Breite_mm bzw. Hoehe_mm versetzt die Platzierung die naechste Spalte bzw. Reihe, solange der Versatz aktiv ist.</summary>
    Public Property RasterHersteller As New RasterVersatz()

    ''' <summary>Raster des Schleppens (Verschieben mit der Maus), wie RasterHersteller.</summary>
    Public Property RasterSchlepp As New RasterVersatz()

    ''' <summary>Ein Raster, in dessen Breite/Hoehe die Module liegen, und der Versatz (Spalten, Reihen) zum naechsten Block.</summary>
    Public Class RasterVersatz
        Public Property Breite_mm As Decimal
        Public Property Hoehe_mm As Decimal
        Public Property SpaltenVersatz As Decimal
        Public Property ReihenVersatz As Decimal
        Public Property SpaltenVersatzAktiv As Boolean
        Public Property ReihenVersatzAktiv As Boolean
    End Class

    Public Function RecalcModule() As Object
        Return Nothing
    End Function

    Public Sub RecalcRoofEinheit()
    End Sub



    Public Property ReferenzModul As Object

    ''' <summary>
    ''' Zeigt das eben berechnete Gestellsystem (SetGestellsystem, nach eventGestellsystemBerechnen): die Zeichnung neu,
    ''' in der Gestellsystemebene mit den gelegten Schienen und Haken (UpdateRoofElemente).
    ''' </summary>
    Public Sub RefreshGestellsystem()
        Me.Neuzeichnen()
    End Sub

    Public Sub RefreshTableLayout()
    End Sub



    Public Sub RemovePVModulsWithWert1(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    ''' <summary>Der Rand der Dachflaeche (GetRandRegion), der nicht belegt werden darf.</summary>
    Public Function RemovePointsFromRegion(ByVal p_Region As Region) As Region
        Return Me.GetRandRegion(p_Region)
    End Function


    Public Sub Removeconnection(ByVal p1 As Object)
    End Sub



    ''' <summary>Hebt die Auswahl der Module, Punkte, Konstruktionen und Hindernisse auf.</summary>
    Public Sub ResetSelection(Optional ByVal p1 As Object = Nothing)
        Me.DeselectAll()
        Me.DeselectAllPVDisturbobjects()
    End Sub

    ''' <summary>
    ''' Vor einer neuen Rechnung (SetGestellsystem): die Markierungen fehlerhafter Module, das Ergebnis der vorigen Statik,
    ''' das die Zeichnung zeigt und die Seite liest (StatikBerechnungErfolgreich), sind aufgehoben.
    ''' </summary>
    Public Sub ResetStatikErgebnis()
        For Each modul As Controls.PVModul In Me.ListePVModule
            modul.HasError = False
        Next
    End Sub

    Public Sub ResizeWidth()
    End Sub

    Public Property ResizingFactor As Single


    Public Sub RoofAusblendungLoeschen()
    End Sub



    ''' <summary>Die Maus auf der Zeichenflaeche (und ihrem Rand): die Behandlung der Bildebene des Daches.</summary>
    Public Sub RoofElemente_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        Me.pictureBoxRoof_DoubleClick(sender, e)
    End Sub

    Public Sub RoofElemente_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        ' Ein Klick auf die Zeichnung gibt ihrem Rahmen den Fokus: dessen Tasten (RoofFrame_KeyDown) gehen an die Zeichnung.
        parentRoof.RoofFrame.Focus()
        Me.pictureBoxRoof_MouseDown(sender, e)
    End Sub

    Public Sub RoofElemente_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove
        Me.pictureBoxRoof_MouseMove(sender, e)
    End Sub

    Public Sub RoofElemente_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
        Me.pictureBoxRoof_MouseUp(sender, e)
    End Sub

    Public Property RoofPointPositionRel As Object




    Public Property RoofTop As RectangleF

    Public Sub RoofpointInfoAktualisieren(ByVal p1 As Object)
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

    ''' <summary>Laenge in cm in Pixel der aktuellen Skalierung; der Rahmen rollt ueber eine groessere Zeichenflaeche.</summary>
    Public Function ScaleToPixel(ByVal p_Laenge_cm As Single, ByVal p_Verfuegbar_px As Integer) As Single
        Return p_Laenge_cm * Me.ScaleFactor
    End Function

    ''' <summary>Nach einer Aenderung am Dach: Schatten von Objekten, die es nicht mehr gibt, entfallen.</summary>
    Public Sub SchattenBerechnen(ByVal p1 As Object)
        Me.clearUeberfluessigenSchatten()
    End Sub

    ''' <summary>Zeichnet die Schatten mit der Zeichenflaeche neu.</summary>
    Public Sub SchattenZeichnen(ByVal p1 As Object)
        Me.Invalidate()
    End Sub

    Public Sub ScrollPositionSetzen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub


    ''' <summary>Markiert alle Modulfelder.</summary>
    Public Sub SelectAllModulFields(Optional ByVal p1 As Object = Nothing)
        For Each feld As Controls.ModulField In m_ListeModulFelder
            feld.Markiert = True
        Next
        Me.Invalidate()
    End Sub


    Public Property SelectedDachobjektIndex As Integer

    Public Property SelectedElement As Object

    Public Property SelectedModulID As Integer

    ''' <summary>Nach dem Verschieben der ausgewaehlten Module (um cm): die Zeichnung zeigt sie an der neuen Stelle.</summary>
    Public Sub SelectedModulShiftEnd(ByVal p_VersatzX_cm As Object, ByVal p_VersatzY_cm As Object)
        Me.UpdateRoofElemente()
    End Sub

    Public Property SelectedRoofPoints As PointF()

    Public Property SelectionRectangle As RectangleF

    Public Function SendNextRecalcToBack() As Object
        Return Nothing
    End Function

    Public Sub SetCenteredModules()
    End Sub


    Public Function SetKontactverbindingendpunkt(ByVal p1 As Object) As Object
        Return Nothing
    End Function





    ''' <summary>Nach einer geaenderten Dachkonstruktion (SetDachkonstruktion): die Schienen folgen ihr, das Gestellsystem
    ''' wird neu gelegt (p_Berechnen: erzwungen), wie nach dem Verschieben einer Dachkonstruktion.</summary>
    Public Sub SetSchienen(ByVal p_Berechnen As Object)
        Me.SetGestellsystem(False, CBool(p_Berechnen))
    End Sub

    Public Sub SetStatikAnzeige(ByVal p1 As Object)
    End Sub


    ''' <summary>Schaltet das Zeichnen von Kabeln (kabelModus des Daches) ein oder aus.</summary>
    Public Sub SetzeKabelmodus(ByVal p_An As Boolean)
        parentRoof.kabelModus = p_An
    End Sub

    Public Sub ShowModulFields()
    End Sub

    ''' <summary>Zeigt die ausgewaehlten Module, um den Versatz (Pixel) verschoben, als Rahmen auf der Zeichenebene.</summary>
    Public Sub ShowModulverschiebung(ByVal p_VersatzX As Single, ByVal p_VersatzY As Single)
        Me.Zeichenebene.Refresh()
        Using grafik As Graphics = Me.Zeichenebene.CreateGraphics()
            For Each modul As Controls.PVModul In m_ListePVModule
                If modul.Selected Then grafik.DrawRectangle(m_penMarkierung, CSng(modul.Left + p_VersatzX), CSng(modul.Top + p_VersatzY), modul.Width, modul.Height)
            Next
        End Using
    End Sub

    Public Sub ShowRoofpointShift(ByVal p1 As Object, ByVal p2 As Object)
    End Sub


    Public Property ShowVerschiebungsInfo As Boolean


    Public Property SichtbareModuleAnzahl As Integer

    Public Property SimuBildFrei As PictureBox

    Public Property SizeX As Object

    Public Property SnapToModulRaster As Boolean

    ''' <summary>The roof's rafter spacing, width and first rafter (AbstandDachkonstruktion_cm ...) under the names SetDachkonstruktion reads.</summary>
    Public ReadOnly Property SparrenAbstand_mm As Single
        Get
            Return Me.AbstandDachkonstruktion_cm
        End Get
    End Property

    Public ReadOnly Property SparrenStaerke_mm As Single
        Get
            Return CSng(Me.BreiteDachkonstruktion_cm)
        End Get
    End Property

    Public ReadOnly Property SparrenStart_mm As Single
        Get
            Return CSng(Me.AbstandErsteDachkonstruktion_cm)
        End Get
    End Property

    Public Sub SpracheAnwenden(ByVal p1 As Object)
    End Sub


    Private m_SpurEbene As Bildebene

    ''' <summary>Bildebene SpurEbene, bei Bedarf angelegt.</summary>
    Public Property SpurEbene As Bildebene
        Get
            If m_SpurEbene Is Nothing Then m_SpurEbene = New Bildebene(Me)
            Return m_SpurEbene
        End Get
        Set(ByVal value As Bildebene)
            m_SpurEbene = value
        End Set
    End Property

    ''' <summary>Die Ebene der Spur eines gezogenen Dachpunktes (SpurEbene).</summary>
    Public ReadOnly Property SpurLayer As Bildebene
        Get
            Return Me.SpurEbene
        End Get
    End Property

    Public Property SpurPinsel As Object

    Public Property Strangrichtung As Object

    ''' <summary>Whether the drawing shows the string wiring (string or cabling view), as its modules then draw their strings.</summary>
    Public ReadOnly Property StrangverschaltungAktiv As Boolean
        Get
            Return Me.istDachzeichnungStrangverschaltung()
        End Get
    End Property

    ''' <summary>Nach einem Klick der Strangverschaltung: die Module neu in den Farben ihrer Straenge (ZeichneStraenge).</summary>
    Public Sub StrangverschaltungAktualisieren()
        Me.ZeichneStraenge()
    End Sub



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

    ''' <summary>Schaltet das Mitrollen des Steuerelements ein oder aus.</summary>
    Public Sub TurnOnOffAutoScroll(ByVal p_Steuerelement As ScrollableControl, ByVal p_An As Boolean)
        If p_Steuerelement IsNot Nothing Then p_Steuerelement.AutoScroll = p_An
    End Sub


    Public Property Ueberstand_mm As Single






    Public Sub UpdateModulListe()
    End Sub

    Public Sub UpdatePVModulZusammengehoerigeListe()
    End Sub

    Public Sub UpdatePunkt2Punkt()
    End Sub



    Public Sub UpdateStatikEingaben()
    End Sub

    Public Sub UpdateStrangVerschaltung()
    End Sub

    ''' <summary>Ein Modul der Reihe wurde geloescht: der Schatten, den die Reihe wirft, gilt nicht mehr.</summary>
    Public Sub UpdateVerschattungPVModul(ByVal p_ShadyID As String)
        Me.clearSchatten(p_ShadyID)
    End Sub

    ''' <summary>
    ''' Die Modulreihe wurde verschoben: ihr Schatten gilt nicht mehr. Ohne Reihe (nach dem
    ''' Platzieren) entfallen die Schatten von Objekten, die es nicht mehr gibt.
    ''' </summary>
    Public Sub UpdateVerschattung(Optional ByVal p_ShadyID As String = Nothing)
        If p_ShadyID Is Nothing Then
            Me.clearUeberfluessigenSchatten()
        Else
            Me.clearSchatten(p_ShadyID)
        End If
    End Sub



    ''' <summary>Kabel als gespiegeltes L: vom Minuspol der ersten Dose waagrecht bis unter/ueber den Pluspol der zweiten, dann senkrecht zu ihm.</summary>
    Public Sub VerbindungGespiegeltesLErzeugen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Dim minus As PointF = p_AnschlussDoseModul1.Loetpunkt_Minus1
        Dim plus As PointF = p_AnschlussDoseModul2.Loetpunkt_Plus1
        Me.KabelZwischenDosenAnlegen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, New List(Of PointF) From {minus, New PointF(plus.X, minus.Y), plus}, p_AnlegeArtDesKabels)
    End Sub

    ''' <summary>
    ''' Legt das Kabel mit den Punkten an, nimmt es in die Kabelliste auf und schliesst es an den
    ''' Minuspol der ersten und den Pluspol der zweiten Dose an, wie die uebrigen Varianten.
    ''' </summary>
    Private Sub KabelZwischenDosenAnlegen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_Punkte As List(Of PointF), ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Dim myKabel As New Controls.Kabel(Me.getNextIDKabel(), p_Punkte, Me, New Decimal(Me.Width / 2.0F + Me.Left),
                                          New Decimal(Me.Width / 2.0F + Me.Top), New Decimal(m_ScaleFactor / parentRoof.ScaleFactor),
                                          p_AnlegeArtDesKabels, enumFormDesKabels.Linie)
        Me.listeKabel.Add(myKabel)
        Call p_AnschlussDoseModul1.LoetpunktAnschliessen_Minus1(myKabel.guid)
        Call p_AnschlussDoseModul2.LoetpunktAnschliessen_Plus1(myKabel.guid)
    End Sub

    ''' <summary>Kabel als L: vom Minuspol der ersten Dose senkrecht auf die Hoehe des Pluspols der zweiten, dann waagrecht zu ihm.</summary>
    Public Sub VerbindungLErzeugen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Dim minus As PointF = p_AnschlussDoseModul1.Loetpunkt_Minus1
        Dim plus As PointF = p_AnschlussDoseModul2.Loetpunkt_Plus1
        Me.KabelZwischenDosenAnlegen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, New List(Of PointF) From {minus, New PointF(minus.X, plus.Y), plus}, p_AnlegeArtDesKabels)
    End Sub

    ''' <summary>
    ''' Dosen in einer Spalte mit Abstand, Modul am linken Rand der Einspeisung oder an einem
    ''' Bogenkabel: Bogen links am Modul vorbei vom Minus- zum Pluspol.
    ''' </summary>
    Public Sub VerbindungMitAbstandErzeugenBogen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_istGleicherStrang As Boolean, ByVal p_Abstand As Decimal, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Me.VerbindungZwischenMinusUndPlusPolAlsBogenLinksrumErzeugen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, p_AnlegeArtDesKabels)
    End Sub

    ''' <summary>Dosen in einer Spalte mit Abstand: senkrechte Linie vom Minus- zum Pluspol.</summary>
    Public Sub VerbindungMitAbstandErzeugenLinie(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_istGleicherStrang As Boolean, ByVal p_Abstand As Decimal, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Me.VerbindungZwischenMinusUndPlusPolAlsSenkrechteLinieErzeugen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, p_AnlegeArtDesKabels)
    End Sub

    ''' <summary>
    ''' Letztes Modul einer Reihe zur Einspeisung: liegen die Anschluesse auf derselben Seite, gerade
    ''' vom Minus- zum Pluspol, sonst ueber die Mitte zwischen beiden Polen.
    ''' </summary>
    Public Sub VerbindungMitEinspeisungErzeugen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_istGleicheSeite As Boolean, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        If p_istGleicheSeite Then
            Me.VerbindungZwischenMinusUndPlusPolAlsGeradeLinieErzeugen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, p_AnlegeArtDesKabels)
        Else
            Me.VerbindungZurMitteErzeugen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, p_AnlegeArtDesKabels)
        End If
    End Sub


    ''' <summary>Kabel quer: auf gerader Linie vom Minuspol der ersten zum Pluspol der zweiten Dose.</summary>
    Public Sub VerbindungQuerErzeugen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Me.KabelZwischenDosenAnlegen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, New List(Of PointF) From {p_AnschlussDoseModul1.Loetpunkt_Minus1, p_AnschlussDoseModul2.Loetpunkt_Plus1}, p_AnlegeArtDesKabels)
    End Sub

    ''' <summary>
    ''' Dosen, die weder in einer Reihe noch nah beieinander liegen: das Kabel laeuft ueber das
    ''' Modul. Hochkant vom Minuspol senkrecht auf die halbe Hoehe zwischen beiden Polen, dort
    ''' waagrecht und senkrecht zum Pluspol; quer entsprechend ueber die halbe Breite.
    ''' </summary>
    Public Sub VerbindungUeberModulErzeugen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_Modul1 As Controls.PVModul, ByVal p_Modul2 As Controls.PVModul, ByVal p_istGleich As Boolean, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels, ByVal p_Hochkant As Boolean)
        Dim minus As PointF = p_AnschlussDoseModul1.Loetpunkt_Minus1
        Dim plus As PointF = p_AnschlussDoseModul2.Loetpunkt_Plus1
        Dim punkte As List(Of PointF)
        If p_Hochkant Then
            Dim mitteY As Single = (minus.Y + plus.Y) / 2.0F
            punkte = New List(Of PointF) From {minus, New PointF(minus.X, mitteY), New PointF(plus.X, mitteY), plus}
        Else
            Dim mitteX As Single = (minus.X + plus.X) / 2.0F
            punkte = New List(Of PointF) From {minus, New PointF(mitteX, minus.Y), New PointF(mitteX, plus.Y), plus}
        End If
        Me.KabelZwischenDosenAnlegen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, punkte, p_AnlegeArtDesKabels)
    End Sub


    ''' <summary>
    ''' Kabel zur Mitte: vom Minuspol der ersten Dose waagrecht bis zur Mitte zwischen beiden Polen,
    ''' dort senkrecht auf die Hoehe des Pluspols und waagrecht zu ihm.
    ''' </summary>
    Public Sub VerbindungZurMitteErzeugen(ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Dim minus As PointF = p_AnschlussDoseModul1.Loetpunkt_Minus1
        Dim plus As PointF = p_AnschlussDoseModul2.Loetpunkt_Plus1
        Dim mitteX As Single = (minus.X + plus.X) / 2.0F
        Me.KabelZwischenDosenAnlegen(p_AnschlussDoseModul1, p_AnschlussDoseModul2, New List(Of PointF) From {minus, New PointF(mitteX, minus.Y), New PointF(mitteX, plus.Y), plus}, p_AnlegeArtDesKabels)
    End Sub

    Public Property VerblechungOffsetLinks As Single

    Public Property VerblechungOffsetOben As Single

    Public Property VerblechungOffsetRechts As Single

    Public Property VerblechungOffsetUnten As Single

    ''' <summary>Die Verkabelungsebene: jedes Modul bekommt seine Anschlussdose, wo sie noch keine haben.</summary>
    Public Sub VerkabelungsEbeneVorbereiten()
        Me.erzeugeAnschlussDosenDerPVModule()
    End Sub


    ''' <summary>Vor dem Verschieben der Module: die Markierung des Ziehens verschwindet.</summary>
    Public Sub VorVerschieben()
        Me.MarkierungEntfernen()
    End Sub


    ''' <summary>Die Ebene, auf der die Zeichnung liegt (Zeichenebene).</summary>
    Public ReadOnly Property ZeichenLayer As Bildebene
        Get
            Return Me.Zeichenebene
        End Get
    End Property

    Private m_Zeichenebene As Bildebene

    ''' <summary>Bildebene Zeichenebene, bei Bedarf angelegt.</summary>
    Public Property Zeichenebene As Bildebene
        Get
            If m_Zeichenebene Is Nothing Then
                m_Zeichenebene = New Bildebene(Me) : Me.Controls.Add(m_Zeichenebene) : m_Zeichenebene.BringToFront()
                ' Die Ebene liegt ueber der ganzen Zeichenflaeche: ihre Maus geht an die der Flaeche.
                AddHandler m_Zeichenebene.MouseDown, AddressOf Me.RoofElemente_MouseDown
                AddHandler m_Zeichenebene.MouseMove, AddressOf Me.RoofElemente_MouseMove
                AddHandler m_Zeichenebene.MouseUp, AddressOf Me.RoofElemente_MouseUp
                AddHandler m_Zeichenebene.DoubleClick, AddressOf Me.RoofElemente_DoubleClick
                AddHandler m_Zeichenebene.Click, AddressOf Me.pictureBoxRoof_Click
            End If
            Return m_Zeichenebene
        End Get
        Set(ByVal value As Bildebene)
            m_Zeichenebene = value
        End Set
    End Property

    Public Property Zeichenflaeche As Object

    ''' <summary>
    ''' Der Rahmen, den die Maus vom Anfang (m_MarkStartpoint) um Hoehe und Breite (Pixel, auch negativ) aufspannt:
    ''' beim Auswaehlen wird er das Markierungsrechteck, gezeichnet auf der Zeichenebene (die ueber der Flaeche liegt;
    ''' DrawMarkWindow malt auf die verdeckte Flaeche ueber das Bild von pictureBoxRoof, das keines hat).
    ''' </summary>
    Public Sub ZeichneAufspannrahmen(ByVal p_Hoehe As Integer, ByVal p_Breite As Integer)
        If m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen Then Exit Sub
        m_MarkRectAngleF = RectangleF.FromLTRB(Math.Min(m_MarkStartpoint.X, m_MarkStartpoint.X + p_Breite), Math.Min(m_MarkStartpoint.Y, m_MarkStartpoint.Y + p_Hoehe),
                                               Math.Max(m_MarkStartpoint.X, m_MarkStartpoint.X + p_Breite), Math.Max(m_MarkStartpoint.Y, m_MarkStartpoint.Y + p_Hoehe))
        Me.Zeichenebene.Refresh()
        Using grafik As Graphics = Me.Zeichenebene.CreateGraphics()
            grafik.DrawRectangle(m_penMarkierung, Rectangle.Round(m_MarkRectAngleF))
        End Using
    End Sub

    ''' <summary>Die Gestellsystemebene von Flachdach und Fassade: UpdateRoofElemente malt in ihr Schienen und Haken (wie ZeichneModulansicht).</summary>
    Public Sub ZeichneAufstaenderung()
        Me.Neuzeichnen()
    End Sub

    ''' <summary>
    ''' Zeichnet das Dach nach dem Übernehmen seiner Daten (AktualisiereDach) neu: das Bild des Dachs mit seinen Ebenen
    ''' (UserRoofComplete.UpdateBackground); ohne Dach (parentRoof) nichts.
    ''' </summary>
    Public Sub ZeichneDach(ByVal p1 As Object)
        If parentRoof IsNot Nothing Then parentRoof.UpdateBackground()
    End Sub

    ''' <summary>Die Kabel und Anschlussdosen der Verkabelungsebene malt das Bild der Zeichnung (drawAnschlussDose, drawKabel): neu zeichnen.</summary>
    Public Sub ZeichneKabeltrassen()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Zeichnet die Ansicht der Dachfläche neu (RoofAnsichtGeandert: die Modulebene und, ausser auf Flachdach und
    ''' Fassade, die Gestellsystemebene): UpdateRoofElemente malt je Dachmodus Module oder Schienen und Haken.
    ''' </summary>
    Public Sub ZeichneModulansicht()
        Me.Neuzeichnen()
    End Sub


    ''' <summary>Die Straenge: jedes Modul in der Farbe und mit der Nummer seines Strangs (zeichneModuleNeuStrangverschaltung).</summary>
    Public Sub ZeichneStraenge()
        Me.zeichneModuleNeuStrangverschaltung()
    End Sub

    Public Sub ZeichneStrangLegende()
    End Sub

    Public Sub ZeichneWechselrichter()
    End Sub



    Public Property Zeichung2D_Size_px As Single

    ''' <summary>Einheiten der Eckpunkte (Dacheckpunkte_cm) je cm: sie stehen in cm.</summary>
    Public ReadOnly Property Zeichung2D_Sqm_cm As Single
        Get
            Return 1
        End Get
    End Property

    ''' <summary>Der Auswahlrahmen, den die Maus ueber einem Modul aufspannt (Hoehe, Breite in Pixel).</summary>
    Public Sub ZeigeAuswahlrahmen(ByVal p_Hoehe As Integer, ByVal p_Breite As Integer)
        Me.ZeichneAufspannrahmen(p_Hoehe, p_Breite)
    End Sub

    Public Sub ZoomFeldAuswaehlen()
    End Sub

    Public Property ZoomHandVerschiebung As PointF

    Public Property _StrangAendernSelectMarkedKabel As Object

    Public Sub addKabelBetweenTwoAnschlussDose(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    ''' <summary>Setzt ein Modul (hochkant) mit seiner linken unteren Ecke an die Stelle (Pixel), wie das Einfuegen an der Maus.</summary>
    Public Sub addModulAtPosition(ByVal p_Position As Point)
        Me.AddModulAb(p_Position.X / Me.ScaleFactor, p_Position.Y / Me.ScaleFactor, 1, 1, True, -1, False)
    End Sub

    Public Sub aenderePositionDerKabelRichtung(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    ''' <summary>Der Dachmodus wurde gesetzt: die Ansicht folgt ihm.</summary>
    Public Sub aktualisiereDachModus(ByVal p_Dachmodus As enumDachModus)
        Me.RoofAnsichtGeandert(p_Dachmodus)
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

    ''' <summary>Zahl der ausgewaehlten Module.</summary>
    Public ReadOnly Property anzahlSelektierteModule As Integer
        Get
            Return Me.AnzahlMakierterModule
        End Get
    End Property


    Public Sub berechneZusammengefassteModulfelder()
        ' aneinanderstossende Modulfelder zu zusammengefassten Feldern gruppieren
        Me.ZusammengefassteModulfelderBerechnen()
    End Sub

    Public Property blechdachProfil As Object

    Public Property breiteDachkonstruktion As Single

    Public Sub buildContextMenuStrangverschaltungPVModul(ByVal p1 As Object)
    End Sub

    ''' <summary>
    ''' Die Eintraege des Strangs im Menue der Strangverschaltung: Kabel sortieren (links, oben) und die Kabel eines
    ''' Strangs loeschen, die checkContextMenuStrangverschaltung je Ebene zeigt (buildContextMenuStrangverschaltung).
    ''' </summary>
    Public Sub buildContextMenuStrangverschaltungStrang(ByVal p_ContextMenu As ContextMenu)
        Me.buildContextMenuStrangverschaltung(p_ContextMenu)
    End Sub

    Public Sub changeKabelColorBySelectionAndCreation()
    End Sub


    ''' <summary>Der Schluessel eines Strangs in der Verteilung der Module (sortDicVerteilungStrangverschaltung): "WR@Strang", wie erzeugeKabelZwischenAnschlussDose ihn zerlegt.</summary>
    Public Function checkWrStrang_Key(ByVal p_WRNummer As Object, ByVal p_StrangNummer As Object) As String
        Return CStr(p_WRNummer) & "@" & CStr(p_StrangNummer)
    End Function





    Public Property cmTOpx As Object

    Public Property cm_breite_wiederholung As Single

    Public Property cm_hoehe_wiederholung As Single


    ''' <summary>Fuegt eine Kopie des Hindernisses an der Position (Pixel) ein; False, wenn es dort nicht passt.</summary>
    Public Function copyAndPasteObjekt(ByVal p_Position As PointF, ByVal p_Objekt As Controls.Dachobjekt) As Boolean
        Return Me.PasteDisturbObject(p_Position, p_Objekt)
    End Function

    ''' <summary>Fuegt das kopierte Hindernis (nach seiner ID) an der Position (Pixel) ein.</summary>
    Public Sub copyAndPasteStoerobjekt(ByVal p_Position As PointF)
        Me.PasteDisturbObject(p_Position)
    End Sub

    ''' <summary>Der Stand der Zeichnung in ihren Daten (fuer Rueckgaengig), wie toDatenDachzeichnung.</summary>
    Public Function createAddIn(ByVal p_Daten As Object, ByVal p_MitAuswahl As Object, ByVal p3 As Object) As Object
        Return Me.toDatenDachzeichnung(p_Daten, p_MitAuswahl, p3)
    End Function

    Public Function createPVModulColor(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Property dachZeichnung As Object


    Public Property decAnschlussDoseAbstandDurchmesser As Single

    ''' <summary>Entfernt alle Modulfelder mit ihren Modulen.</summary>
    Public Sub deleteAllModulFields()
        Me.DeleteAllModule()
    End Sub




    ''' <summary>Entfernt die ausgewaehlten Module.</summary>
    Public Sub deleteSelectetModulField()
        Me.DeleteAllSelectedModule()
    End Sub


    Public Property dickePVModulmitZoom As Single

    Public Function draggedOverGraphics(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function


    Public Function entferneModulAusErstemStrang(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function



    Public Property gesamtBreite As Single








    Public Function getAufstaenderung(ByVal p1 As Object) As Object
        Return Nothing
    End Function

    Public Function getAuslegungsrichtungDerReihe() As Object
        Return Nothing
    End Function

    Public Function getAzimuth() As Object
        Return Nothing
    End Function

    ''' <summary>Das Bild der Module (das der Auswahl, wenn es eines gibt), wie RedrawImage die Groesse aus ihm nimmt.</summary>
    Public Function getBitmap() As Bitmap
        Return If(Me.Bitmap_Sel, Me.Bitmap)
    End Function

    Public Property getBoundsAsRectangleF As RectangleF

    Public Property getCheckPasteModeOnly As Boolean


    ''' <summary>
    ''' Die Dachfläche, mit der DrawSchatten die Schatten beschneidet: das Vieleck der Eckpunkte der Dachdaten in cm von
    ''' links unten (wie die Schatten, geschnitten wird in cm); Nothing ohne Dach.
    ''' </summary>
    Public Function getDachRegion_cm() As Object
        If Me.parentRoof Is Nothing OrElse Me.parentRoof.DatenZeichnung Is Nothing Then Return Nothing
        Dim ecken_m As PointF() = Me.parentRoof.DatenZeichnung.getDachEckpunkteVonLinksUnten_m()
        If ecken_m Is Nothing OrElse ecken_m.Length < 3 Then Return Nothing
        Dim pfad As New Drawing2D.GraphicsPath()
        pfad.AddPolygon(ecken_m.Select(Function(p) New PointF(p.X * 100.0F, p.Y * 100.0F)).ToArray())
        Return New Region(pfad)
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
        ' die Reihe (das Modulfeld) des Moduls, unter deren Schlüssel seine Schatten stehen, wie GetPVModulRow
        Return Me.GetPVModulRow(CInt(p1))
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





    ''' <summary>
    ''' Die Flaeche (Pixel) eines Moduls mit der Hoehe an der Lage; die Breite folgt dem
    ''' Seitenverhaeltnis des Moduls in der Ausrichtung (1000 x 1700 mm hochkant, 170 px hoch: 100 px).
    ''' </summary>
    Public Function getPVModulRegion(ByVal p_Top As Single, ByVal p_Left As Single, ByVal p_Height As Single, ByVal p_IstHochkant As Boolean) As Region
        Dim groesse_mm As Size = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)
        Dim breite As Single = If(groesse_mm.Height > 0, p_Height * groesse_mm.Width / groesse_mm.Height, 0)
        Return New Region(New RectangleF(p_Left, p_Top, breite, p_Height))
    End Function



    ''' <summary>Die Art des Elements der Dachdaten (Sparren, Pfette, Blech, Querlatte), mit der die Zeichnung es anlegt.</summary>
    Public Function getQuerlatteArt(ByVal p_Daten As Data.Dachkonstruktion) As Galnelio.Typ.Dachkonstruktion
        Return p_Daten.ArtDerDachkonstruktion
    End Function

    Public Function getRahmenbreite() As Object
        Return Me.Rahmenbreite
    End Function

    Public Function getReferenzDachkonstruktion(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object) As Object
        Return Nothing
    End Function


    ''' <summary>Die Flaeche (cm) der ausgewaehlten Module an ihrer jetzigen Lage.</summary>
    Public Function getSelectedModuleValidRegion() As Region
        Return New Region(Me.getSelektiertePVModulePfad())
    End Function

    ''' <summary>
    ''' Umriss (cm, wie die Dachpunkte) der ausgewaehlten Module, um den Versatz verschoben: ein
    ''' Modul bei 500 mm, 1000 mm breit, um 100 cm verschoben, reicht von 150 bis 250 cm.
    ''' </summary>
    Public Function getSelektiertePVModuleGraphicsPath(ByVal p_OffsetX_cm As Single, ByVal p_OffsetY_cm As Single, ByVal p3 As Object) As Drawing2D.GraphicsPath
        Dim pfad As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        For Each modul As Controls.PVModul In Me.getSelectedPVModule()
            pfad.AddRectangle(New RectangleF(modul.PositionInMM.X / 10.0F + p_OffsetX_cm, modul.PositionInMM.Y / 10.0F + p_OffsetY_cm, modul.sizeInMM.Width / 10.0F, modul.sizeInMM.Height / 10.0F))
        Next
        Return pfad
    End Function

    ''' <summary>
    ''' True, wenn ein ausgewaehltes Modul, um den Versatz (cm) verschoben, ein anderes Modul ueberdeckt oder nicht ganz auf der
    ''' gueltigen Dachflaeche liegt (ein Modul bei 437,8 cm, 1 cm hoeher, auf seinem oberen Nachbarn bis 437,8 cm). Gerechnet in mm:
    ''' libgdiplus rastert Flaechen in ganzen Einheiten und kuerzt dabei ihre Hoehe, Flaechen aus Rechtecken zieht es nicht
    ''' verlaesslich voneinander ab; die Dachflaeche kommt aus den Zeilen ihres Rasters (ganze cm).
    ''' </summary>
    Public Function istVerschiebungBelegt(ByVal p_OffsetX_cm As Single, ByVal p_OffsetY_cm As Single) As Boolean
        Dim dachZeilen As RectangleF()
        Using umrechnung As New Drawing2D.Matrix()
            umrechnung.Scale(0.1F, 0.1F)
            dachZeilen = Me.GetRegionValidReal(0.1D, False).GetRegionScans(umrechnung)
        End Using
        For Each modul As Controls.PVModul In Me.getSelectedPVModule()
            Dim lage As New Rectangle(modul.PositionInMM.X + CInt(p_OffsetX_cm * 10), modul.PositionInMM.Y + CInt(p_OffsetY_cm * 10), modul.sizeInMM.Width, modul.sizeInMM.Height)
            If Me.ListePVModule.Exists(Function(m) Not m.Selected AndAlso lage.IntersectsWith(New Rectangle(m.PositionInMM, m.sizeInMM))) Then Return True
            Dim gedeckt As Long = 0
            For Each zeile As RectangleF In dachZeilen
                Dim teil As Rectangle = Rectangle.Intersect(lage, Rectangle.Round(New RectangleF(zeile.X * 10, zeile.Y * 10, zeile.Width * 10, zeile.Height * 10)))
                gedeckt += CLng(teil.Width) * teil.Height
            Next
            If gedeckt < CLng(lage.Width) * lage.Height Then Return True
        Next
        Return False
    End Function

    ''' <summary>Umriss (cm) der ausgewaehlten Module an ihrer jetzigen Lage.</summary>
    Public Function getSelektiertePVModulePfad() As Drawing2D.GraphicsPath
        Return Me.getSelektiertePVModuleGraphicsPath(0, 0, Nothing)
    End Function

    ''' <summary>Das Rechteck (Pixel) um die ausgewaehlten Module; leer ohne Auswahl.</summary>
    Public Function getSelektiertesObjektRect() As RectangleF
        Dim rechteck As RectangleF = RectangleF.Empty
        For Each modul As Controls.PVModul In m_ListePVModule
            If modul.Selected Then
                Dim lage As New RectangleF(modul.Left, modul.Top, modul.Width, modul.Height)
                rechteck = If(rechteck.IsEmpty, lage, RectangleF.Union(rechteck, lage))
            End If
        Next
        Return rechteck
    End Function

    Public Property getXMax As Object

    Public Property getXMin As Object

    Public Property getYMax As Object

    Public Property getYMin As Object


    ''' <summary>Der Rahmen des Daches, in dem die Zeichnung rollt.</summary>
    Public Function gibScrollContainer() As ScrollableControl
        Return parentRoof.RoofFrame
    End Function

    Public Property hasChanged As Boolean

    Public Property hasLastMouseActionOnlyMoved As Boolean

    Public Property i_Ruhepunkt As Object



    Public Function isAnschlussdosenClockwise(ByVal p1 As Object) As Boolean
        Return False
    End Function

    Public Function isEbene() As Boolean
        Return False
    End Function

    Public Property isFlachdach As Boolean

    ''' <summary>True, wenn das Modul im markierten Bereich (Pixel) liegt oder ihn beruehrt.</summary>
    Public Function isInMarkedArea(ByVal p_Dach As RoofElemente, ByVal p_Modul As Controls.PVModul, ByVal p_Bereich As RectangleF) As Boolean
        Return p_Bereich.IntersectsWith(New RectangleF(p_Modul.Left, p_Modul.Top, p_Modul.Width, p_Modul.Height))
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

    ''' <summary>True in den Ansichten der Strangverschaltung (Straenge und Verkabelung): dort gilt deren Kontextmenue (getContextMenu).</summary>
    Public ReadOnly Property isStrangVerschaltungActiv As Boolean
        Get
            Return Me.istDachzeichnungStrangverschaltung()
        End Get
    End Property

    Public Property isVirtuelMode As Boolean

    Public Function istAnschlussDoseSchonAktivierterAnfangsPunkt(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Return False
    End Function


    Public Property istHintergrundbildGeladen As Boolean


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

    ''' <summary>
    ''' True, wenn neben dem Randmodul in dieser Richtung ein Restloch liegt: jenseits der Luecke liegt in
    ''' derselben Reihe (Spalte) noch ein Modul, die Schienen ueberbruecken sie; am Aussenrand liegt keins.
    ''' </summary>
    Public Function istRestloch(ByVal p_Dach As Object, ByVal p_Modul As Object, ByVal p_Richtung As Object) As Boolean
        Dim r As RectangleF = DirectCast(p_Modul, Controls.PVModul).getRechteck
        For Each anderes As Controls.PVModul In DirectCast(p_Dach, RoofElemente).ListePVModule
            Dim a As RectangleF = anderes.getRechteck
            Select Case CType(p_Richtung, Galnelio.Typ.Richtung)
                Case Galnelio.Typ.Richtung.LINKS : If a.Right <= r.Left AndAlso a.Top < r.Bottom AndAlso a.Bottom > r.Top Then Return True
                Case Galnelio.Typ.Richtung.RECHTS : If a.Left >= r.Right AndAlso a.Top < r.Bottom AndAlso a.Bottom > r.Top Then Return True
                Case Galnelio.Typ.Richtung.OBEN : If a.Bottom <= r.Top AndAlso a.Left < r.Right AndAlso a.Right > r.Left Then Return True
                Case Galnelio.Typ.Richtung.UNTEN : If a.Top >= r.Bottom AndAlso a.Left < r.Right AndAlso a.Right > r.Left Then Return True
            End Select
        Next
        Return False
    End Function

    Public ReadOnly Property istStrangverschaltungAktiv As Boolean
        Get
            Return Me.StrangverschaltungAktiv
        End Get
    End Property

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


    ''' <summary>True, wenn Kabel Punkt fuer Punkt per Klick gezeichnet werden.</summary>
    Public Function klickModusKabelzeichnung() As Boolean
        Return Me.parentRoof.ModusKabelZeichnen = enumModusKabelZeichnen.Wegpunkte
    End Function

    ''' <summary>Passt das Kontextmenue an die neue Ansicht an.</summary>
    ''' <summary>Nach dem Wechsel der Ansicht: die Eintraege je Ansicht und das Kontextmenue der Zeichnung fuer diese Ansicht (getContextMenu).</summary>
    Public Sub kontextAnpassen()
        Me.AnsichtGeandertUndSetztKontextMenue()
        Me.ContextMenu = Me.getContextMenu()
    End Sub

    Public Sub loescheKabelDesStranges(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    ''' <summary>
    ''' Verwirft die Modulfelder; mit True bildet es sie aus den liegenden Modulen neu, Reihe für Reihe
    ''' (ModuleSortierenReihenweise), wie toDatenDachzeichnungPVModulFelder es für Module ohne Feld ruft.
    ''' </summary>
    Public Sub loescheModulfelder(ByVal p1 As Object)
        If CBool(p1) Then Me.ModuleSortierenReihenweise() Else m_ListeModulFelder.Clear()
    End Sub

    Public Property m_AnschlusskabelueberhangEnde As Single

    Public Property m_Anschlusskabelueberhang As Single

    Public Property m_PixelProM As Object

    Public Property m_moduleAbstand As Single


    Public Property markierterBereich As RectangleF

    Public Property mausmodusAuswahl As Object

    Public Property maximalAnbauenAktiv As Boolean

    Public Sub naechstenKabelpunktSelektieren()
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


    ''' <summary>
    ''' Maustaste gedrueckt: merkt den Anfang des Aufspannrahmens; das Element unter der Maus (Modul oder Hindernis,
    ''' im Gestellsystem Punkt, Haken, Schiene, Konstruktion) bekommt den Druck, die rechte Taste zeigt sein
    ''' Kontextmenue (sonst das des Daches); links ins Leere hebt die Auswahl auf (mit Strg bleibt sie).
    ''' </summary>
    Public Sub pictureBoxRoof_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim element As Controls.Item = Nothing

        m_MousePositionOnRoof = e.Location
        m_MousePosition = e.Location
        m_MarkStartpoint = e.Location
        m_MarkRectAngleF = RectangleF.Empty
        Me.MouseDownLocation = e.Location

        Select Case Me.DachModus
            Case enumDachModus.ModulEbene, enumDachModus.Strangverschaltung
                If m_ModulUnterMaus IsNot Nothing Then element = m_ModulUnterMaus Else element = m_DachobjektUnterMaus
            Case enumDachModus.GestellsystemEbene
                element = If(CType(m_DachpunktUnterMaus, Controls.Item), If(CType(m_DachhakenUnterMaus, Controls.Item), If(CType(m_SchienenUnterMaus, Controls.Item), m_DachkonstruktionUnterMaus)))
        End Select

        If e.Button = MouseButtons.Right Then
            Dim menue As ContextMenu = Me.ContextMenu
            If element IsNot Nothing AndAlso element.ContextMenu IsNot Nothing Then menue = element.ContextMenu
            If menue IsNot Nothing Then menue.Show(DirectCast(sender, Control), e.Location)
        ElseIf element IsNot Nothing Then
            element.RaiseMouseDown(e)
        ElseIf e.Button = MouseButtons.Left AndAlso Not IsControlKeyPressed() AndAlso Me.DachModus = enumDachModus.ModulEbene Then
            Me.ResetSelection()
            Me.UpdateRoofElemente()
        End If
    End Sub


    ''' <summary>Nach einer Aenderung der Eckpunkte (m_Points) folgen ihnen das Dach und seine Dachpunkte (Dacheckpunkte_cm).</summary>
    Public Sub pointToRoofPoint(ByVal p1 As Object)
        Me.Dacheckpunkte_cm = m_Points
        ' Die Zeichnung ist ein Bild: sie wird mit dem neuen Umriss neu gemalt.
        Me.ZeichneDach(Nothing)
        Me.UpdateRoofElemente()
    End Sub

    Public Property positionInMM As PointF()

    Public Function prüfeVerbindungsHandles() As Boolean
        Return False
    End Function

    Public Property pvModulGroesseSkaliertIn_cmHoehe As Single

    Public Property pvModulGroesseSkaliertIn_cm As Single

    ''' <summary>Pixel je cm der Zeichnung (der Massstab): Verschiebungen in Pixel durch raster sind cm.</summary>
    Public ReadOnly Property raster As Single
        Get
            Return Me.ScaleFactor
        End Get
    End Property



    ''' <summary>
    ''' Entfernt das Hindernis mit dem Listenindex (Ki) von der Zeichnung (DeleteDachobjekt, das seine Flaeche der freien
    ''' Dachflaeche zuschlaegt: die Regionen werden vorher nach dem Stand der Zeichnung gebildet); die Zeichnung, ein Bild,
    ''' wird danach neu gemalt (das Invalidate von DeleteDachobjekt liess das Hindernis darauf stehen).
    ''' </summary>
    Public Sub removeDisturbObjekt(ByVal p_Index As Object)
        Me.UpdateRegion()
        Me.DeleteDachobjekt(CInt(p_Index))
        Me.UpdateRoofElemente()
    End Sub


    Public Sub reorderModuleEinesStrangesNachKabelanzahl(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Function reorderModuleEinesWechselrichters(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Sub res_InstanceCreateModulliste(ByVal p1 As Object)
    End Sub



    Public Sub reverseReorderModuleEinesStrangesNachKabelanzahl(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Property roof_height_cm As Single

    Public Property roof_width_cm As Single


    Public Sub saveRoofBuffer()
    End Sub

    Public Sub scapeBorder(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object)
    End Sub





    Public Sub setDruckDisturZone(ByVal p1 As Object)
    End Sub

    Public Function setGridBase(ByVal p1 As Object) As Object
        Return Nothing
    End Function


    Public Sub setPVModulActive(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Sub setVertikalOderHorizontalGridOnSelectedDachkonstruktion()
    End Sub


    Public Sub setzeAufstaenderung(ByVal p1 As Object, ByVal p2 As Object)
    End Sub






    Public Sub setzeStrangNummer(ByVal p1 As Object, ByVal p2 As Object)
    End Sub


    Public Sub sortiereHorVertKabel(ByVal p1 As Object)
    End Sub

    Public Property ssDach As Region

    ''' <summary>Waehlt die Module des Strangs p_StrangIndex am Wechselrichter p_WRindex aus (SelectWechselrichterStrang).</summary>
    Public Sub strangSelektieren(ByVal p_WRindex As Object, ByVal p_StrangIndex As Object)
        Me.SelectWechselrichterStrang(CInt(p_WRindex), CInt(p_StrangIndex))
    End Sub

    Public Property tempMasstab_px_mm As Single

    Public Sub transparentesModul(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    ''' <summary>Der Tooltip der Zeichnung (ToolTipRoofElement, den init_ToolTipp unter diesem Namen anlegt).</summary>
    Public Property ttDachdaten As ToolTip
        Get
            Return Me.ToolTipRoofElement
        End Get
        Set(ByVal value As ToolTip)
            Me.ToolTipRoofElement = value
        End Set
    End Property


    Public Sub updateDatagrid()
    End Sub



    Public Sub zeichneStrangverschaltungNeu(ByVal p1 As Object, ByVal p2 As Object)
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

    ''' <summary>Schneidet die Auswahl aus: ein markiertes Hindernis, sonst die markierten Module.</summary>
    Public Sub Ausschneiden()
        If m_ListeStoerObjekte.Exists(Function(objekt As Controls.Dachobjekt) objekt.istSelektiert()) Then
            Me.cutSelection()
        Else
            Me.CutMakierterModulToClipBoard()
        End If
    End Sub

    Public Property BackgroundImageVirtuellPVModul As Object = New Bitmap(1, 1)

    ''' <summary>Die Hintergrundebene (PictureBoxHintergrund).</summary>
    Public ReadOnly Property BackgroundPicture As PictureBox
        Get
            Return Me.PictureBoxHintergrund
        End Get
    End Property

    Public Property DistanceFromGround As Object

    Public Property EavesDistance As Object

    Public Property Einteilung As Object

    Public Function GetAktivesKabel() As Object
        Return Nothing
    End Function







    Public Function GetKabelOffsetPixel() As Object
        Return Nothing
    End Function




    Public Property HasFirst As Boolean

    Public Function HintergrundBild_Load() As Object
        Return Nothing
    End Function


    ''' <summary>Die mittlere Ebene zwischen Hintergrund und Dach (PictureBoxSchatten).</summary>
    Public ReadOnly Property HooksPicture As PictureBox
        Get
            Return Me.PictureBoxSchatten
        End Get
    End Property

    Public Property IsDrawing As Boolean

    Public Property ModulDreieckQuer As Object

    Public Property ModulDreieck As Object

    Public Property ModulQuer As Object

    Public Property ModuleSlope_math As Object

    ''' <summary>Die Ebene des Daches mit den Modulen (PictureBoxDach).</summary>
    Public ReadOnly Property ModulsPicture As PictureBox
        Get
            Return Me.PictureBoxDach
        End Get
    End Property

    Public Property Modul As Object

    ''' <summary>Verschiebt die ausgewaehlten Module um den Versatz der Maus (Pixel; nicht beim Massnehmen).</summary>
    Public Sub MoveSelectedStructure(ByVal p_VersatzY As Integer, ByVal p_VersatzX As Integer)
        If (p_VersatzX = 0 AndAlso p_VersatzY = 0) OrElse m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen OrElse Me.AnzahlMakierterModule = 0 Then Exit Sub
        Me.SelectedModulShiftStart(p_VersatzX / Me.raster, p_VersatzY / Me.raster, 0, 0, Nothing)
    End Sub

    Public Property PictureBoxDrehung As PictureBox = New PictureBox With {.Image = New Bitmap(1, 1)}

    Public Property PictureBoxGenerator As PictureBox = New PictureBox With {.Image = New Bitmap(1, 1)}

    ''' <summary>Doppelklick im Modulraster: ein Modul an der Stelle (Pixel).</summary>
    Public Sub PlaceModulAt(ByVal p_Position As Point)
        Me.addModulAtPosition(p_Position)
    End Sub


    ''' <summary>Groesse eines Dachpunktes (cm); die Zeichnung beginnt um ihre Haelfte versetzt.</summary>
    Public ReadOnly Property RoofSize As Single
        Get
            Return Me.RoofpointSize_cm
        End Get
    End Property

    Public Property RotationAngleModul As Object

    Public Sub SelectAnschlussDosenInMarkRectangle()
    End Sub

    Public Sub SelectStrangElements()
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
        ' die Ansicht des Dachs (Zeichnung und Koordinaten) neu
        parentRoof.AktualisiereAnsicht()
        Return Nothing
    End Function

    Public Function drawRoof() As Object
        ' das Bild der Zeichnung mit Dach und Modulen neu malen
        Me.Neuzeichnen()
        Return Nothing
    End Function

    ''' <summary>Fuegt die Zwischenablage der Zeichnung an der Mausposition ein; die Zeichnung, ein Bild, wird danach neu gemalt.</summary>
    Public Sub einfuegen()
        Me.pasteSelection()
        Me.UpdateRoofElemente()
    End Sub

    Public Property gesperrt As Boolean



    Public Property hatElemente As Boolean

    Public Property hatModulbilder As Boolean

    Public Property istStatikUngueltig As Boolean

    ''' <summary>Kopiert die Auswahl (ein markiertes Hindernis oder die markierten Module) in die Zwischenablage der Zeichnung.</summary>
    Public Sub kopieren()
        Me.copySelection()
    End Sub

    Public Sub neuSelectiertesElementMerken(Optional ByVal p1 As Object = Nothing)
    End Sub

    Public Sub ruecksetzeKabelSelectiertenstatus(ByVal p1 As Object, ByVal p2 As Object)
    End Sub

    Public Function seitenansichtAnzeigen(ByVal p1 As Object) As Object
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
    ''' oben, relativ zum tiefsten Punkt) und den Ursprung links unten, dann Dachkonstruktion, Modulfelder, Module (mit ihren
    ''' Generatoreinheiten), Schienen,
    ''' Dachobjekte, Befestigung, Verblechung, Schatten, Anschlussdosen und Kabel in dieser Reihenfolge, so wie
    ''' toDatenDachzeichnung sie schreibt.
    ''' </summary>
    Public Sub RoofEinlesen(ByVal p_DatenDachzeichnung As Data.Dachzeichnung)
        If p_DatenDachzeichnung Is Nothing Then Exit Sub

        If p_DatenDachzeichnung.ListeDachEckpunkte IsNot Nothing AndAlso p_DatenDachzeichnung.ListeDachEckpunkte.Count > 0 Then
            ' Gespeichert ist nach oben ab dem tiefsten Punkt (mm); gezeichnet wird nach unten ab
            ' dem hoechsten Punkt (cm). Der Ursprung liegt links unten auf der Hoehe des tiefsten
            ' Punktes: bei Punkten mit Y 0 und 6000 mm liegt er bei 600 cm, der Punkt mit Y 6000
            ' bei 0 cm.
            Dim hoechstesY_mm As Single = Single.MinValue
            For Each eckpunkt As Data.RoofPoint In p_DatenDachzeichnung.ListeDachEckpunkte
                hoechstesY_mm = System.Math.Max(hoechstesY_mm, eckpunkt.DirektePosition_mm.Y)
            Next
            Dim punkte_cm As New List(Of PointF)
            For Each eckpunkt As Data.RoofPoint In p_DatenDachzeichnung.ListeDachEckpunkte
                punkte_cm.Add(New PointF(eckpunkt.DirektePosition_mm.X / 10.0F, (hoechstesY_mm - eckpunkt.DirektePosition_mm.Y) / 10.0F))
            Next
            ' Die Groesse zuerst: InitRoof beginnt im Zoom, in dem das Dach in den Rahmen passt.
            parentRoof.SizeInCM = New Size(CInt(punkte_cm.Max(Function(p) p.X)), CInt(punkte_cm.Max(Function(p) p.Y)))
            Me.InitRoof(punkte_cm.ToArray(), True, True)
            Me.Origin_cm = New PointF(0, hoechstesY_mm / 10.0F)
        End If

        Me.LeseDachkonstruktionEin(p_DatenDachzeichnung)
        Me.LeseQuerlattungEin(p_DatenDachzeichnung)
        Me.LesePVModulFelderEin(p_DatenDachzeichnung)
        Me.LesePVModuleEin(p_DatenDachzeichnung)
        If p_DatenDachzeichnung.ListePvGeneratorEinheiten IsNot Nothing Then
            Me.PvGeneratorEinheiten = Me.LesePvGeneratorEinheitenEin(p_DatenDachzeichnung.ListePvGeneratorEinheiten, Me.ListePVModule)
        End If
        Me.LeseZusammenhaengendeModulfelderEin(p_DatenDachzeichnung)
        Me.LeseSchienenEin(p_DatenDachzeichnung)
        ' Ein Hindernis, das nicht auf das Dach passt, wird nicht uebernommen (wie beim Setzen seiner Lage, PVObjektPosition).
        Me.LeseDachobjekteEin(p_DatenDachzeichnung, True, True, False)
        Me.LeseBefestigungsmittelEin(p_DatenDachzeichnung)
        Me.LeseBuegelEin(p_DatenDachzeichnung)
        Me.LeseVerblechungEin(p_DatenDachzeichnung)
        Me.LeseSchattenEin(p_DatenDachzeichnung)
        Me.LeseAnschlussDosenEin(p_DatenDachzeichnung)
        Me.LeseKabelZwischenAnschlussDosenEin(p_DatenDachzeichnung)
        ' Das Dach ist eingelesen: UpdateRoof zeichnet es von nun an nach jeder Aenderung neu (solange die Sperre stand,
        ' blieb etwa ein verschobener Sparren an seinem alten Platz gezeichnet).
        Me.DachInitialisierenSema = False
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
        ' Die Zeichenflaeche hat die Groesse des Dachs im neuen Massstab (wie SetRoof sie setzt).
        Me.Size = New Size(CInt(ScaleToPixel(roof_width_cm + m_RoofpointSize_cm / 2, 0)), CInt(ScaleToPixel(roof_height_cm + m_RoofpointSize_cm / 2, 0)))
        Dim x As Single = m_OffsetXTemp_cm
        Dim y As Single = m_OffsetYTemp_cm
        For Each modul As Controls.PVModul In Me.ListePVModule
            ' PVModul.scaleObject scales the position it finds: that is the module's place on the roof in mm
            ' (as LesePVModuleEin places a module), not its last place in the picture.
            modul.Location = modul.PositionInMM
            ScaleModul(modul, p_ScaleFactor, p_ScaleFactor, x + Me.OffsetPixel / 2, y + Me.OffsetPixel / 2)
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
        ' Die Dachpunkte folgen ihren Ecken in den neuen Massstab.
        Me.SetRoofpoints(False)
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


    ''' <summary>Flaeche des Daches (Umriss der Dachpunkte).</summary>
    Public ReadOnly Property DachRegion As Region
        Get
            Return m_RoofRegion
        End Get
    End Property

    Public Function GetDachRegion() As Region
        Return m_RoofRegion
    End Function

    Public ReadOnly Property GetRegion As Region
        Get
            Return m_RoofRegion
        End Get
    End Property

    ''' <summary>Gueltige Dachflaeche: Dach ohne Ueberstaende.</summary>
    Public Function GetRealRegion() As Region
        Return m_RoofRegionValid
    End Function

    ''' <summary>Freie Dachflaeche: gueltige Flaeche ohne Dachobjekte.</summary>
    Public ReadOnly Property FreieDachRegion As Region
        Get
            Return m_RoofRegionFree
        End Get
    End Property

    ''' <summary>Der Teil der Region, der auf der freien Dachflaeche liegt.</summary>
    Public Function getFreieRegion(ByVal p_Region As Region) As Region
        Dim frei As Region = p_Region.Clone()
        If m_RoofRegionFree IsNot Nothing Then frei.Intersect(m_RoofRegionFree)
        Return frei
    End Function

    Public ReadOnly Property RandRegion As Region
        Get
            Return m_RandRegion
        End Get
    End Property

    Public ReadOnly Property RegionFreeUnselect As Region
        Get
            Return m_RoofUnselectedRegionFree
        End Get
    End Property

    ''' <summary>Ungueltige Bereiche (Raender), beim Aktualisieren der Regionen gesammelt.</summary>
    Public Property UnvalidRegion As New Region(Rectangle.Empty)

    ''' <summary>
    ''' Die Region beschraenkt auf die Dachflaeche. Der Aufrufer (AddModul) gibt die gueltige Flaeche in mm
    ''' (GetRegionValidReal), die schon auf dem Dach liegt; der Schnitt mit m_RoofRegion (cm) mischte die Einheiten und
    ''' ueberlief in mm die Flaechengrenze von Mono's GDI+ (siehe PruefeModulPosition).
    ''' </summary>
    Public Function BereinigeRegion(ByVal p_Region As Region) As Region
        Return p_Region.Clone()
    End Function

    ''' <summary>Eine Region in mm in cm (Mono's GDI+ rastert Flaechen mit einem Bit je Einheit, siehe PruefeModulPosition).</summary>
    Private Shared Function InZentimeter(ByVal p_Region_mm As Region) As Region
        Dim region_cm As Region = p_Region_mm.Clone()
        Using inCm As New System.Drawing.Drawing2D.Matrix()
            inCm.Scale(0.1F, 0.1F)
            region_cm.Transform(inCm)
        End Using
        Return region_cm
    End Function

    ''' <summary>True, wenn die Region ganz auf dem Dach liegt.</summary>
    Public Function PasstAufsDach(ByVal p_Region As Region, ByVal p_DachRegion As Region) As Boolean
        Return Me.IsRegionInRegion(p_Region, p_DachRegion)
    End Function

    Public Function RegionIsInRegion(ByVal p_Region As Region, ByVal p_Umgebung As Region) As Boolean
        Return Me.IsRegionInRegion(p_Region, p_Umgebung)
    End Function

    Public Function IsRegionInsideRoof(ByVal p_Region As Region, ByVal p_RoofRegion As Region) As Boolean
        Return Me.IsRegionInRegion(p_Region, p_RoofRegion)
    End Function

    ''' <summary>True, wenn sich die beiden Regionen ueberdecken.</summary>
    Public Function IsRegionIntersectingRegion(ByVal p_Region1 As Region, ByVal p_Region2 As Region) As Boolean
        If p_Region1 Is Nothing OrElse p_Region2 Is Nothing Then Return False
        Dim schnitt As Region = p_Region1.Clone()
        schnitt.Intersect(p_Region2)
        Return Not schnitt.IsEmpty(Me.Graphics)
    End Function

    ''' <summary>True, wenn der Pfad ein Objekt aus dem Pfad der vorhandenen Objekte beruehrt.</summary>
    Public Function IsPathIntersectingObjects(ByVal p_Graphics As Graphics, ByVal p_Objekte As Drawing2D.GraphicsPath, ByVal p_Pfad As Drawing2D.GraphicsPath, ByVal p_RandZaehlt As Boolean) As Boolean
        If p_Objekte Is Nothing OrElse p_Pfad Is Nothing Then Return False
        Dim schnitt As New Region(p_Objekte)
        schnitt.Intersect(New Region(p_Pfad))
        Return Not schnitt.IsEmpty(p_Graphics)
    End Function

    ''' <summary>
    ''' True, wenn der Bereich (mm) in die gueltige Flaeche (mm) reicht, also Platz hat; ob jedes Modul ganz darin liegt,
    ''' prueft IstModulPlatzierbar (AddModul prueft eine Spalte um 10 mm nach links verschoben: ganz darin lag die Spalte
    ''' am linken Rand nie). Geprueft in cm.
    ''' </summary>
    Public Function IstBereichFrei(ByVal p_DachPfad As Drawing2D.GraphicsPath, ByVal p_BereichPfad As Drawing2D.GraphicsPath, ByVal p_GueltigeRegion As Region) As Boolean
        If p_GueltigeRegion Is Nothing Then Return False
        Return Me.IsRegionIntersectingRegion(InZentimeter(New Region(p_BereichPfad)), InZentimeter(p_GueltigeRegion))
    End Function

    ''' <summary>True, wenn die Flaeche des Pfades (mm) ganz im Dachumriss (cm, m_Points) liegt.</summary>
    Public Function IstBereichInnerhalb(ByVal p_DachPfad As Drawing2D.GraphicsPath, ByVal p_BereichPfad As Drawing2D.GraphicsPath, ByVal p_GueltigeRegion As Region) As Boolean
        Return Me.IsRegionInRegion(InZentimeter(New Region(p_BereichPfad)), New Region(p_DachPfad))
    End Function

    ''' <summary>True, wenn ein Teil des Pfades ausserhalb der gueltigen Dachflaeche liegt.</summary>
    Public Function istAusserhalbDach(ByVal p_Graphics As Graphics, ByVal p_Pfad As Drawing2D.GraphicsPath, ByVal p_PfadVerschoben As Drawing2D.GraphicsPath, ByVal p_MitRand As Boolean) As Boolean
        Dim ausserhalb As New Region(p_PfadVerschoben)
        If m_RoofRegionValid IsNot Nothing Then ausserhalb.Exclude(m_RoofRegionValid)
        Return Not ausserhalb.IsEmpty(p_Graphics)
    End Function

    ''' <summary>True, wenn der Pfad eines Dachobjekts aus der Region hinausragt.</summary>
    Public Function ChkDachobjektAusserhalbRegion(ByVal p_Dach As RoofElemente, ByVal p_Graphics As Graphics, ByVal p_Region As Region, ByVal p_Pfad As Drawing2D.GraphicsPath, ByVal p_MitRand As Boolean) As Boolean
        If p_Region Is Nothing Then Return True
        Dim ausserhalb As New Region(p_Pfad)
        ausserhalb.Exclude(p_Region)
        Return Not ausserhalb.IsEmpty(p_Graphics)
    End Function

    ''' <summary>True, wenn sich die Flaechen der beiden Pfade schneiden.</summary>
    Public Function pfadeUeberschneidenSich(ByVal p_Flaeche As Object, ByVal p_Pfad1 As Drawing2D.GraphicsPath, ByVal p_Pfad2 As Drawing2D.GraphicsPath, ByVal p_RandZaehlt As Boolean) As Boolean
        If p_Pfad1 Is Nothing OrElse p_Pfad2 Is Nothing Then Return False
        Dim schnitt As New Region(p_Pfad1)
        schnitt.Intersect(New Region(p_Pfad2))
        Return Not schnitt.IsEmpty(Me.Graphics)
    End Function


    ''' <summary>Anschlussdose des Moduls mit dem Namen.</summary>
    Public Function getAnschlussDoseFuerModul(ByVal p_ModulName As String) As Controls.AnschlussDosePVModul
        For Each modul As Controls.PVModul In Me.ListePVModule
            If modul.Name = p_ModulName Then Return Me.getAnschlussDoseUeberID(modul.IDAnschlussDose)
        Next
        Return Nothing
    End Function

    ''' <summary>Anschlussdose des Moduls mit der ID.</summary>
    Public Function RoofControlToPVModulToAnschlussDose(ByVal p_ModulID As Integer) As Controls.AnschlussDosePVModul
        Dim modul As Controls.PVModul = Me.getPVModulAusListe(p_ModulID)
        If modul Is Nothing Then Return Nothing
        Return Me.getAnschlussDoseUeberID(modul.IDAnschlussDose)
    End Function


    ''' <summary>
    ''' Prueft nach dem Einlesen jedes Modul: ein Modul, das ganz auf der freien Dachflaeche liegt,
    ''' wird wieder bedienbar; ein fehlerhaft liegendes Modul bleibt gesperrt.
    ''' </summary>
    Public Sub FehlerhafteModuleEinlesen(ByVal p_KragArm_mm As Decimal, ByVal p_endKlemmenAbstand_mm As Decimal, ByVal p_relevanteDkAusrichtungVertikal As Boolean)
        Dim freierBereich As Region = Me.GetRegionValid()
        Dim dachBereich As Region = Me.GetRegionValidReal(0, False)
        Dim grafik As Graphics = Me.Graphics
        For Each modul As Controls.PVModul In Me.ListePVModule
            If Me.IsModulOnRoofFreeReal(modul, freierBereich, dachBereich, grafik, False, False) Then
                modul.ChangeControllable(True)
            End If
        Next
    End Sub


    ''' <summary>Sichtbarer Teil der Zeichenflaeche in Pixel, in Koordinaten dieser Flaeche.</summary>
    Public Function GetRectangleFSichtbarerBereich() As RectangleF
        Dim sichtbar As New RectangleF(0, 0, Me.Width, Me.Height)
        If Me.Parent IsNot Nothing Then
            sichtbar.Intersect(New RectangleF(-Me.Left, -Me.Top, Me.Parent.ClientSize.Width, Me.Parent.ClientSize.Height))
        End If
        Return sichtbar
    End Function

    Public Function GetMarkRectangle() As RectangleF
        Return m_MarkRectAngleF
    End Function

    Public Sub ResetMarkRectangle()
        m_MarkRectAngleF = RectangleF.Empty
    End Sub

    Public Function GetSelectedRoofpoint() As Integer
        Return m_SelectedRoofpointID
    End Function

    ''' <summary>Nach den Anschlussdosen (deselectAnschlussdosen hebt sie auf und ruft dies) die Kabel.</summary>
    Public Sub deSelectAnschlussDosenUndKabel()
        Me.deselectKabel()
    End Sub

    ''' <summary>Hebt die Auswahl von Modulen, Anschlussdosen und Kabeln auf.</summary>
    Public Sub auswahlAufheben()
        Me.DeselectAllSelectedModule()
        Me.deselectAnschlussdosen()
        Me.deSelectAnschlussDosenUndKabel()
        Me.Invalidate()
    End Sub

    ''' <summary>Pixel der Zeichnung in mm: 150 px bei Versatz 50 und Massstab 2 px/cm sind 500 mm.</summary>
    Public Function PixelToMM(ByVal p_Pixel As Single, ByVal p_Versatz As Single) As Single
        Return (p_Pixel - p_Versatz) / Me.ScaleFactor * 10
    End Function

    ''' <summary>Bildschirmpunkt der Zeichnung in mm auf dem Dach.</summary>
    Public Function FromDisplayToPhysical(ByVal p_Punkt As PointF) As PointF
        Return New PointF(Me.PixelToMM(p_Punkt.X, m_OffsetXTemp_cm), Me.PixelToMM(p_Punkt.Y, m_OffsetYTemp_cm))
    End Function

    ''' <summary>True, wenn ein Modul die Flaeche (in mm) ueberdeckt.</summary>
    Public Function HasModulOn(ByVal p_Rechteck_mm As Rectangle) As Boolean
        For Each modul As Controls.PVModul In m_ListePVModule
            If New Rectangle(modul.PositionInMM, Size.Round(modul.sizeInMM)).IntersectsWith(p_Rechteck_mm) Then Return True
        Next
        Return False
    End Function

    Public Sub setModulSelektiert(ByVal p_Modul As Controls.PVModul, ByVal p_Selektiert As Boolean)
        p_Modul.Selektiert = p_Selektiert
    End Sub

    ''' <summary>Setzt die Auswahl des Moduls und zeichnet sein Bild neu.</summary>
    Public Sub zeichneModulSelektiert(ByVal p_Modul As Controls.PVModul, ByVal p_Selektiert As Boolean)
        p_Modul.Selektiert = p_Selektiert
        p_Modul.updateImage()
    End Sub

    Public Function getDachmodulIstHochkant(ByVal p_Modul As Controls.PVModul) As Boolean
        Return p_Modul.Hochkant
    End Function

    Public Function istHochformat(ByVal p_Modul As Controls.PVModul) As Boolean
        Return p_Modul.Hochkant
    End Function

    Public Sub setzeSichtbarkeitContextMenuItem(ByVal p_Eintrag As MenuItem, ByVal p_Sichtbar As Boolean)
        p_Eintrag.Visible = p_Sichtbar
    End Sub

    ''' <summary>Zeichnet den Bereich neu; ein leerer Bereich zeichnet die ganze Flaeche neu.</summary>
    Public Sub InvalidateRectangle(ByVal p_Bereich As RectangleF)
        If p_Bereich.IsEmpty Then
            Me.Invalidate()
        Else
            Me.Invalidate(Rectangle.Round(p_Bereich))
        End If
    End Sub

    ''' <summary>
    ''' Aendert den Massstab um den Faktor: 1 / ScaleFactor stellt 1:1 her; das Bild wird im neuen Massstab neu gemalt
    ''' (ZeichneDach), ein Invalidate allein liess das alte Bild stehen, neben dem die Klicks die Module verfehlten.
    ''' </summary>
    Public Sub zoomen(ByVal p_Faktor As Single)
        Me.SetScale(Me.ScaleFactor * p_Faktor)
        Me.ZeichneDach(Nothing)
    End Sub

    ''' <summary>Das oberste sichtbare Element der Liste, dessen Flaeche den Punkt (Pixel) enthaelt.</summary>
    Private Shared Function ElementAnPosition(Of T As Controls.Item)(ByVal p_Liste As IEnumerable(Of T), ByVal p_Position As Point) As T
        If p_Liste Is Nothing Then Return Nothing
        For Each element As T In p_Liste.Reverse()
            If element.Visible AndAlso New Rectangle(element.Left, element.Top, element.Width, element.Height).Contains(p_Position) Then Return element
        Next
        Return Nothing
    End Function

    Public Function GetModulAtPosition(ByVal p_Position As Point) As Controls.PVModul
        Return ElementAnPosition(Me.ListePVModule, p_Position)
    End Function

    Public Function GetDachobjektAtPosition(ByVal p_Position As Point) As Controls.Dachobjekt
        Return ElementAnPosition(Me.ListeStoerObjekte, p_Position)
    End Function

    Public Function GetDachkonstruktionAtPosition(ByVal p_Position As Point) As Controls.Dachkonstruktion
        Return ElementAnPosition(Me.ListeDachkonstruktion, p_Position)
    End Function

    Public Function GetDachhakenAtPosition(ByVal p_Position As Point) As Controls.RafterPoint
        Return ElementAnPosition(Me.RafterPoints, p_Position)
    End Function

    Public Function GetDachpunktAtPosition(ByVal p_Position As Point) As Controls.Roofpoint
        Return ElementAnPosition(Me.RoofpointsControls, p_Position)
    End Function

    Public Function GetSchieneAtPosition(ByVal p_Position As Point) As Controls.Rail
        Return ElementAnPosition(Me.ListeSchienen, p_Position)
    End Function

    Public Function GetAnschlussDoseAtPosition(ByVal p_Position As Point) As Controls.AnschlussDosePVModul
        Return ElementAnPosition(Me.listeAnschlussDosenPVModul, p_Position)
    End Function

    Public Function GetKabelPointAtPosition(ByVal p_Position As Point) As Controls.Kabel
        Return ElementAnPosition(Me.listeKabel, p_Position)
    End Function

    Private m_ElementUnterMaus As Controls.Item

    ''' <summary>Merkt sich das Element unter der Maus und zeigt mit dem Mauszeiger, ob eines darunter liegt.</summary>
    Public Sub SetElementUnterMaus(ByVal p_Element As Controls.Item)
        m_ElementUnterMaus = p_Element
        Me.Cursor = If(p_Element Is Nothing, Cursors.Default, Cursors.Hand)
    End Sub

    Public Sub UpdateScreen(ByVal p_Dach As UserRoofComplete)
        If Me.Hintergrundebene.Image IsNot Nothing Then Me.Zeichenebene.Groesse = Me.Size
        Me.UpdateRoofElemente()
    End Sub

    Public Sub AktualisiereRegionen()
        Me.UpdateRegion()
    End Sub

    ''' <summary>
    ''' Die Anzeige neu: die Zeichenebene ist ein Bild (UpdateRoofElemente malt Dach, Module, Schatten und Objekte darauf),
    ''' ein Invalidate allein zeigte neu platzierte Module nicht.
    ''' </summary>
    Public Sub AktualisiereAnzeige()
        Me.UpdateScreen(Me.parentRoof)
    End Sub

    Public Sub AktualisiereModule()
        Me.Invalidate()
    End Sub

    Public Sub KabelDarstellungAktualisieren()
        Me.Invalidate()
    End Sub

    ''' <summary>Zeichnet neu wie AktualisiereAnzeige: die Zeichenebene ist ein Bild, ein Invalidate allein zeigte ein eben gelegtes Modulfeld nicht.</summary>
    Public Sub Neuzeichnen()
        Me.UpdateScreen(Me.parentRoof)
    End Sub

    Public Sub RedrawAll()
        Me.Refresh()
    End Sub

    Public Sub RoofpointsAktualisieren()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Zeichnet das Dach neu (UpdateRoof nach dem Verschieben eines Elements): das Bild des Dachs mit seiner Dachkonstruktion
    ''' (ZeichneDach) und darauf die Ebenen; ein Invalidate allein liess einen verschobenen Sparren an seinem alten Platz.
    ''' </summary>
    Public Sub UpdateZeichnung()
        Me.ZeichneDach(Nothing)
    End Sub

    Public Sub ZeichnungAktualisieren()
        Me.Invalidate()
    End Sub

    Public Sub ZeichneModuleUndKabelNeu()
        Me.Invalidate()
    End Sub

    Public Sub aktualisiereKabelAnzeige()
        Me.Invalidate()
    End Sub

    Public Sub aktualisiereModulAnzeige()
        Me.Invalidate()
    End Sub

    Public Sub refreshModule()
        Me.Invalidate()
    End Sub

    Public Sub redrawSelection()
        Me.Invalidate()
    End Sub

    Public Sub ElementeAktualisieren()
        Me.Invalidate()
    End Sub



    Public Sub ClearRoofShape()
        If Me.RoofShape IsNot Nothing Then Me.RoofShape.Region = Nothing
    End Sub

    ''' <summary>True, wenn die Punkte ein geschlossenes Vieleck bilden, dessen Kanten sich nicht kreuzen.</summary>
    Public Function IsClosedContourValid(ByVal p_Punkte As PointF()) As Boolean
        If p_Punkte Is Nothing OrElse p_Punkte.Length < 3 Then Return False
        Dim n As Integer = p_Punkte.Length
        For k As Integer = 0 To n - 1
            Dim a1 As PointF = p_Punkte(k)
            Dim a2 As PointF = p_Punkte((k + 1) Mod n)
            For v As Integer = k + 1 To n - 1
                Dim b1 As PointF = p_Punkte(v)
                Dim b2 As PointF = p_Punkte((v + 1) Mod n)
                If Me.isIntersect(a1.X, a1.Y, a2.X, a2.Y, b1.X, b1.Y, b2.X, b2.Y) Then Return False
            Next
        Next
        Return True
    End Function

    Public Function IsRoofPointShiftPossible(ByVal p_Punkte As PointF()) As Boolean
        Return Me.IsClosedContourValid(p_Punkte)
    End Function

    ''' <summary>True bei mindestens drei Punkten, von denen keine zwei aufeinanderfolgenden gleich sind.</summary>
    Public Function CheckRoofPoints(ByVal p_Punkte As PointF()) As Boolean
        If p_Punkte Is Nothing OrElse p_Punkte.Length < 3 Then Return False
        For i As Integer = 0 To p_Punkte.Length - 1
            If p_Punkte(i) = p_Punkte((i + 1) Mod p_Punkte.Length) Then Return False
        Next
        Return True
    End Function

    ''' <summary>True, wenn das Vieleck eine Flaeche hat (Gausssche Flaechenformel ungleich 0).</summary>
    Public Function CheckRoofSurface(ByVal p_Punkte As PointF()) As Boolean
        If p_Punkte Is Nothing OrElse p_Punkte.Length < 3 Then Return False
        Dim flaeche As Double = 0
        For i As Integer = 0 To p_Punkte.Length - 1
            Dim j As Integer = (i + 1) Mod p_Punkte.Length
            flaeche += CDbl(p_Punkte(i).X) * p_Punkte(j).Y - CDbl(p_Punkte(j).X) * p_Punkte(i).Y
        Next
        Return System.Math.Abs(flaeche) / 2 > 0
    End Function

    Public Function IstDieseCoordinateInPolygon(ByVal p_Punkt As PointF) As Boolean
        Return m_RoofRegion IsNot Nothing AndAlso m_RoofRegion.IsVisible(p_Punkt)
    End Function

    ''' <summary>Umriss des Daches aus den Dachpunkten.</summary>
    Public Function GetDachPfad() As Drawing2D.GraphicsPath
        Dim pfad As New Drawing2D.GraphicsPath()
        If m_Points IsNot Nothing AndAlso m_Points.Length >= 3 Then pfad.AddPolygon(m_Points)
        Return pfad
    End Function

    ''' <summary>Die Zeichenflaeche ohne die Region.</summary>
    Public Function GetInvertRegion(ByVal p_Region As Region) As Region
        Dim umkehrung As New Region(Me.ClientRectangle)
        umkehrung.Exclude(p_Region)
        Return umkehrung
    End Function

    ''' <summary>
    ''' Von cm auf dem Dach (von links unten nach oben, wie Schatten und Dacheckpunkte) in Pixel der Zeichnung, wie die
    ''' Module und Dachpunkte dort stehen: nach unten ab dem Ursprung (Origin_cm), Massstab, Versatz der Dachpunkte und
    ''' die Bildlaufposition, die DrawModule den Modulen zugibt.
    ''' </summary>
    Public Function GetTransformationsMatrix() As Drawing2D.Matrix
        Dim bildlauf As Point = If(Me.parentRoof IsNot Nothing AndAlso Me.parentRoof.RoofFrame IsNot Nothing, Me.parentRoof.RoofFrame.AutoScrollPosition, Point.Empty)
        Dim matrix As New Drawing2D.Matrix()
        matrix.Translate(m_OffsetXTemp_cm + bildlauf.X, m_OffsetYTemp_cm + bildlauf.Y)
        matrix.Scale(Me.ScaleFactor, Me.ScaleFactor)
        matrix.Translate(Me.Origin_cm.X, Me.Origin_cm.Y)
        matrix.Scale(1.0F, -1.0F)
        Return matrix
    End Function

    ''' <summary>
    ''' Farbe eines Schattens je Sonnenhoehe: die fuenf Schattenfarben der Farbeinstellungen des Dachs, die auch die
    ''' Schattenlegende zeigt (Sonnenstand sehr hoch ab 75 Grad, hoch ab 60, normal ab 45, niedrig ab 30, darunter sehr
    ''' niedrig); ohne feste Farbskala auf 0 bis 90 Grad des Bereichs p_Min bis p_Max umgerechnet.
    ''' </summary>
    Public Function GetSchattenFarbe(ByVal p_Sonnenhoehe As Single, ByVal p_Min As Single, ByVal p_Max As Single) As Color
        Dim hoehe As Single = If(p_Max > p_Min, (p_Sonnenhoehe - p_Min) / (p_Max - p_Min) * 90, p_Sonnenhoehe)
        Dim farben As Farbeinstellungen = If(Me.parentRoof.farbEinstellung, New Farbeinstellungen())
        If hoehe >= 75 Then Return farben.VerschattungSchattenfarbeSonnenstandSehrHoch
        If hoehe >= 60 Then Return farben.VerschattungSchattenfarbeSonnenstandHoch
        If hoehe >= 45 Then Return farben.VerschattungSchattenfarbeSonnenstandNormal
        If hoehe >= 30 Then Return farben.VerschattungSchattenfarbeSonnenstandNiedrig
        Return farben.VerschattungSchattenfarbeSonnenstandSehrNiedrig
    End Function

    Public Function KeineModuleVorhanden() As Boolean
        Return m_ListePVModule Is Nothing OrElse m_ListePVModule.Count = 0
    End Function

    Public Sub LoescheModule()
        Me.DeleteAllModule()
    End Sub

    Public Sub PVmodulUnselectAll()
        Me.DeselectAllSelectedModule()
    End Sub

    Public Sub RoofPointUnselectAll()
        For Each punkt As Controls.Roofpoint In Me.RoofpointsControls
            punkt.Selected = False
        Next
    End Sub

    Public Sub DachkonstruktionUnselectAll()
        For Each dk As Controls.Dachkonstruktion In Me.ListeDachkonstruktion
            dk.Selected = False
        Next
    End Sub

    ''' <summary>Setzt den ausgewaehlten Dachpunkt an die Position (Pixel).</summary>
    Public Sub SetRoofpointLocation(ByVal p_Position As PointF)
        If m_SelectedRoofpointID >= 0 AndAlso m_SelectedRoofpointID < Me.RoofpointsControls.Count Then
            Me.RoofpointsControls(m_SelectedRoofpointID).Location = Point.Round(p_Position)
        End If
    End Sub

    ''' <summary>Entfernt den Dachpunkt mit dem Index aus dem Umriss.</summary>
    Public Sub RemoveRoofPoint(ByVal p_Index As Integer)
        If m_Points Is Nothing OrElse p_Index < 0 OrElse p_Index >= m_Points.Length Then Exit Sub
        Dim punkte As New List(Of PointF)(m_Points)
        punkte.RemoveAt(p_Index)
        m_Points = punkte.ToArray()
        Me.pointToRoofPoint(Nothing)
    End Sub

    Public Function RoofAufgewaehlt() As Boolean
        Return Me.RoofpointSelected
    End Function

    Public Sub SetDisturbObjectSelected(ByVal p_Objekt As Controls.Dachobjekt, ByVal p_Ausgewaehlt As Boolean)
        p_Objekt.Selected = p_Ausgewaehlt
    End Sub

    Public Sub ShowUnselectedDisturbObject(ByVal p_Objekt As Controls.Dachobjekt, ByVal p_Ausgewaehlt As Boolean)
        p_Objekt.Selected = p_Ausgewaehlt
        Me.Invalidate()
    End Sub

    ''' <summary>Waehlt die Module aus, deren Flaeche das Markierungsrechteck beruehrt.</summary>
    Public Sub SelectElementsInMarkRectangle()
        If m_MarkRectAngleF.IsEmpty Then Exit Sub
        For Each modul As Controls.PVModul In m_ListePVModule
            If m_MarkRectAngleF.IntersectsWith(New RectangleF(modul.Left, modul.Top, modul.Width, modul.Height)) Then
                modul.Selektiert = True
            End If
        Next
        ' Die Auswahl geht wie in SelectMarkedModul an die Seite: erst ihre Anzahl gibt das Menue der Dachzeichnung frei.
        Dim auswahl As List(Of Controls.PVModul) = Me.getSelectedPVModule()
        If auswahl.Count > 0 Then RaiseEvent SelectedModulChanged(auswahl(0), EventArgs.Empty, auswahl.Count)
        ' Die Zeichnung ist ein Bild: ein Invalidate allein zeigte die Auswahl nicht.
        Me.UpdateRoofElemente()
    End Sub

    Public Sub UpdateSelectionStatus()
        Me.Invalidate()
    End Sub

    Public Sub UpdateModulAuswahl()
        Me.Invalidate()
    End Sub

    Public Sub ResetObjekteUnterMaus()
        m_DachkonstruktionUnterMaus = Nothing
        m_DachobjektUnterMaus = Nothing
        m_ModulUnterMaus = Nothing
        m_DachhakenUnterMaus = Nothing
        m_DachpunktUnterMaus = Nothing
        m_SchienenUnterMaus = Nothing
        m_SparrenUnterMaus = Nothing
        m_PfettenUnterMaus = Nothing
        m_AnschlussDoseUnterMaus = Nothing
        m_KabelUnterMaus = Nothing
        Me.SetElementUnterMaus(Nothing)
    End Sub

    Public Function ModulfeldGleichModulgroesse(ByVal p_Groesse1 As SizeF, ByVal p_Groesse2 As SizeF) As Boolean
        Return p_Groesse1 = p_Groesse2
    End Function

    ''' <summary>Abstand des Moduls zu seinen Nachbarn im Feld (mm).</summary>
    Public Function ModulfeldDistanz(ByVal p_Modul As Controls.PVModul) As Size
        Return p_Modul.Modulabstand
    End Function

    Public Function GetAbstand_mm(ByVal p_Modul As Controls.PVModul) As Size
        Return p_Modul.Modulabstand
    End Function


    ''' <summary>Das Modul mit dem Namen.</summary>
    Public Function getPVModulByName(ByVal p_Name As String) As Controls.PVModul
        For Each modul As Controls.PVModul In Me.ListePVModule
            If modul.Name = p_Name Then Return modul
        Next
        Return Nothing
    End Function

    Public Sub selectiereAllePVModules()
        For Each modul As Controls.PVModul In Me.ListePVModule
            modul.Selektiert = True
        Next
        Me.Invalidate()
    End Sub

    Public Sub clearDachobject()
        Me.ListeStoerObjekte.Clear()
    End Sub

    ''' <summary>Die Zeichnung nimmt eine neue, leere Schattenliste; die bisherige hält auch das Dach (setSchatten) und bleibt ihm.</summary>
    Public Sub clearVerschattung()
        Me.m_arrSchatten = New List(Of Data.Shadow)
    End Sub

    ''' <summary>Leert die Listen der Module, Modulfelder, Dachkonstruktion, Schienen, Haken, Buegel, Verblechungen, Dosen und Kabel.</summary>
    Public Sub clearLists()
        Me.ListePVModule.Clear()
        Me.ListeModulFelder.Clear()
        Me.ListeDachkonstruktion.Clear()
        Me.listeQuerlattung.Clear()
        Me.ListeSchienen.Clear()
        Me.RafterPoints.Clear()
        Me.ListeBuegel.Clear()
        Me.ListeVerblechungen.Clear()
        Me.listeAnschlussDosenPVModul.Clear()
        Me.listeKabel.Clear()
    End Sub

    Public Function getAnzahlKabel() As Integer
        Return Me.listeKabel.Count
    End Function

    Public Sub deleteKabel(ByVal p_Kabel As Controls.Kabel, ByVal p_NeuZeichnen As Boolean)
        If p_Kabel Is Nothing Then Exit Sub
        Me.listeKabel.Remove(p_Kabel)
        If p_NeuZeichnen Then Me.Invalidate()
    End Sub

    Public Sub deleteSelectedKabel(ByVal p_NeuZeichnen As Boolean)
        For Each kabel As Controls.Kabel In Me.getSelectedKabel()
            Me.listeKabel.Remove(kabel)
        Next
        If p_NeuZeichnen Then Me.Invalidate()
    End Sub

    Public Sub fuegeAnschlussDoseZurSelektionHinzu(ByVal p_Dose As Controls.AnschlussDosePVModul)
        If Not listeSelectiereAnschlussDosen.Contains(p_Dose) Then listeSelectiereAnschlussDosen.Add(p_Dose)
        p_Dose.Selected = True
    End Sub

    Public Sub entferneAnschlussDoseAusSelektion(ByVal p_Dose As Controls.AnschlussDosePVModul)
        listeSelectiereAnschlussDosen.Remove(p_Dose)
        p_Dose.Selected = False
    End Sub

    Public Sub AnschlussDoseAusSelektionEntfernen(ByVal p_Dose As Controls.AnschlussDosePVModul)
        Me.entferneAnschlussDoseAusSelektion(p_Dose)
    End Sub

    Public Sub deselectAnschlussDose(ByVal p_Dose As Controls.AnschlussDosePVModul, ByVal p_NeuZeichnen As Boolean)
        Me.entferneAnschlussDoseAusSelektion(p_Dose)
        If p_NeuZeichnen Then Me.Invalidate()
    End Sub

    ''' <summary>Pixel je cm der Zeichnung.</summary>
    Public Function getPixelProsm_x() As Single
        Return Me.ScaleFactor
    End Function

    ''' <summary>Strecke in Pixel als cm, auf eine Nachkommastelle gerundet.</summary>
    Public Function cm_pro_Pixel(ByVal p_Pixel As Single) As Single
        Return CSng(System.Math.Round(p_Pixel / Me.ScaleFactor, 1))
    End Function


    ''' <summary>Legt die Listen aller Elemente der Zeichnung leer an.</summary>
    Public Sub ModuleLaden()
        Me.init_Listen()
        m_listeQuerlattung = New List(Of Controls.Dachkonstruktion)
        m_ListeVerblechungen = New List(Of Controls.Verblechung)
        m_ListeBuegel = New List(Of Controls.Buegel)
        m_listeAnschlussDosenPVModul = New List(Of Controls.AnschlussDosePVModul)
        m_listeKabel = New List(Of Controls.Kabel)
        m_ListeVonZusammenhaengendeModulfelder = New List(Of List(Of Integer))
        m_sortDicVerteilungStrangverschaltung = New SortedDictionary(Of String, List(Of Controls.PVModul))
        listeSelectiereAnschlussDosen = New List(Of Controls.AnschlussDosePVModul)
        listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung = New List(Of Controls.PVModul)
        listeWRundStrangNummerGetauschteModuleStrangverschaltung = New List(Of String)
        m_listSelektiertePVModuleDieKopiertWerdenSollen = New List(Of Controls.PVModul)
        m_listeStrangverschaltungWechelrichterBezeichnungen = New List(Of BezeichnungWechselrichterUndStrang)
        m_listeStrangverschaltungStrangBezeichnungen = New List(Of BezeichnungWechselrichterUndStrang)
    End Sub

    ''' <summary>Baut das Kontextmenue des Daches; die Bildebenen, an denen es haengt, werden vorher angelegt.</summary>
    Public Sub KontextmenueErstellen()
        If Me.PictureBoxDach Is Nothing Then Me.init_pictureBoxen()
        Me.init_ContextMenu()
    End Sub

    Public Sub SpracheSetzen()
        Me.setLanguage()
    End Sub

    ''' <summary>Fuegt die Eintraege fuer Module, Bearbeiten, Auswahl, Dachkonstruktion, Zoom und Verlauf hinzu und baut das Menue der Strangverschaltung.</summary>
    Public Sub MenueEintraegeHinzufuegen()
        Me.BuildContextMenuModule(m_ContextMenu)
        Me.BuildContextMenuBearbeiten(m_ContextMenu)
        Me.BuildContextMenuAuswahl(m_ContextMenu)
        Me.BuildContextMenuDachkonstruktion(m_ContextMenu)
        Me.BuildContextMenuZoom(m_ContextMenu)
        Me.BuildContextMenuVerlauf(m_ContextMenu)
        Me.buildContextMenuStrangverschaltung()
    End Sub

    ''' <summary>Stil, Tooltip und Bildebenen der Zeichenflaeche.</summary>
    Public Sub DachInitialisieren()
        Me.init_Style()
        Me.init_ToolTipp()
        If Me.PictureBoxDach Is Nothing Then Me.init_pictureBoxen()
    End Sub

    ''' <summary>Das Kontextmenue des Daches.</summary>
    Public ReadOnly Property DachKontextMenue As ContextMenu
        Get
            Return m_ContextMenu
        End Get
    End Property

    Public ReadOnly Property DachKontextMenu As ContextMenu
        Get
            Return m_ContextMenu
        End Get
    End Property

    Private Shared Function NeuerEintrag(ByVal p_Name As String) As Galnelio.Zeichnung.Controls.Menue.MenuItem
        Dim eintrag As New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        eintrag.Name = p_Name
        eintrag.Text = Galnelio.Sprache.Sprache.getText(p_Name)
        Return eintrag
    End Function

    ''' <summary>
    ''' Ansicht-Menue: Einteilung, Koordinaten, Raster und Ziegelraster ein- und ausblenden, dazu
    ''' die Ebenen (Module, Gestellsystem, Seitenansicht, Strangverschaltung, Verkabelung).
    ''' </summary>
    Private Sub BuildContextMenuAnsicht(ByVal p_ContextMenu As ContextMenu)
        ansichtItem = NeuerEintrag("ansichtItem")
        showEinteilungItem = NeuerEintrag("showEinteilungItem")
        hideEinteilungItem = NeuerEintrag("hideEinteilungItem")
        showCoordinateItem = NeuerEintrag("showCoordinateItem")
        HideCoordinateItem = NeuerEintrag("HideCoordinateItem")
        showRasterItem = NeuerEintrag("showRasterItem")
        hideRasterItem = NeuerEintrag("hideRasterItem")
        showZiegelRasterItem = NeuerEintrag("showZiegelRasterItem")
        hideZiegelRasterItem = NeuerEintrag("hideZiegelRasterItem")

        AddHandler showEinteilungItem.Click, AddressOf Me.ShowEinteilung
        AddHandler hideEinteilungItem.Click, AddressOf Me.HideEinteilung
        AddHandler showCoordinateItem.Click, AddressOf Me.StartMessen
        AddHandler HideCoordinateItem.Click, AddressOf Me.HideCoordinate
        AddHandler showRasterItem.Click, AddressOf Me.ShowRaster
        AddHandler hideRasterItem.Click, AddressOf Me.HideRaster
        AddHandler showZiegelRasterItem.Click, AddressOf Me.ShowZiegelRaster
        AddHandler hideZiegelRasterItem.Click, AddressOf Me.HideZiegelRaster

        ansichtItem.MenuItems.Add(showEinteilungItem)
        ansichtItem.MenuItems.Add(hideEinteilungItem)
        ansichtItem.MenuItems.Add(showCoordinateItem)
        ansichtItem.MenuItems.Add(HideCoordinateItem)
        ansichtItem.MenuItems.Add(showRasterItem)
        ansichtItem.MenuItems.Add(hideRasterItem)
        ansichtItem.MenuItems.Add(showZiegelRasterItem)
        ansichtItem.MenuItems.Add(hideZiegelRasterItem)

        ebenenItem = NeuerEintrag("ebenenItem")
        ansichtModulansichtItem = NeuerEintrag("ansichtModulansichtItem")
        ansichtGesetellsystemItem = NeuerEintrag("ansichtGesetellsystemItem")
        ansichtSeitenansichtItem = NeuerEintrag("ansichtSeitenansichtItem")
        ansichtStrangverschaltungItem = NeuerEintrag("ansichtStrangverschaltungItem")
        ansichtVerkabelungItem = NeuerEintrag("ansichtVerkabelungItem")

        AddHandler ansichtModulansichtItem.Click, Sub(sender As Object, e As EventArgs) Me.DachModus = enumDachModus.ModulEbene
        AddHandler ansichtGesetellsystemItem.Click, Sub(sender As Object, e As EventArgs) Me.DachModus = enumDachModus.GestellsystemEbene
        AddHandler ansichtSeitenansichtItem.Click, Sub(sender As Object, e As EventArgs) Me.DachModus = enumDachModus.SeitenAnsicht
        AddHandler ansichtStrangverschaltungItem.Click, Sub(sender As Object, e As EventArgs) Me.DachModus = enumDachModus.Strangverschaltung
        AddHandler ansichtVerkabelungItem.Click, Sub(sender As Object, e As EventArgs) Me.DachModus = enumDachModus.StrangverschaltungVekabelungsEbene

        ebenenItem.MenuItems.Add(ansichtModulansichtItem)
        ebenenItem.MenuItems.Add(ansichtGesetellsystemItem)
        ebenenItem.MenuItems.Add(ansichtSeitenansichtItem)
        ebenenItem.MenuItems.Add(ansichtStrangverschaltungItem)
        ebenenItem.MenuItems.Add(ansichtVerkabelungItem)
        ansichtItem.MenuItems.Add(ebenenItem)

        p_ContextMenu.MenuItems.Add(ansichtItem)
    End Sub

    ''' <summary>Eintraege zum Hinzufuegen und Loeschen eines Dachpunktes.</summary>
    Private Sub BuildContextMenuPunkt(ByVal p_ContextMenu As ContextMenu)
        Dim punktHinzufuegen As Galnelio.Zeichnung.Controls.Menue.MenuItem = NeuerEintrag("AddRoofpointItem")
        Dim punktLoeschen As Galnelio.Zeichnung.Controls.Menue.MenuItem = NeuerEintrag("DeleteRoofpointItem")
        AddHandler punktHinzufuegen.Click, AddressOf Me.AddRoofpointItem_Click
        AddHandler punktLoeschen.Click, AddressOf Me.DeleteRoofpointItem_Click
        p_ContextMenu.MenuItems.Add(punktHinzufuegen)
        p_ContextMenu.MenuItems.Add(punktLoeschen)
    End Sub

    ''' <summary>Eintraege zum Abwaehlen und Loeschen der ausgewaehlten Dachobjekte.</summary>
    Private Sub BuildContextMenuStörobjekt(ByVal p_ContextMenu As ContextMenu)
        Dim abwaehlen As Galnelio.Zeichnung.Controls.Menue.MenuItem = NeuerEintrag("DeselectDisturbObjectItem")
        Dim loeschen As Galnelio.Zeichnung.Controls.Menue.MenuItem = NeuerEintrag("DeleteAllSelectedDisturbObjekts")
        AddHandler abwaehlen.Click, AddressOf Me.DeselectDisturbObjectItem_Click
        AddHandler loeschen.Click, AddressOf Me.DeleteAllSelectedDisturbObjekts_Click
        p_ContextMenu.MenuItems.Add(abwaehlen)
        p_ContextMenu.MenuItems.Add(loeschen)
    End Sub


    ''' <summary>True, wenn ein Dach mit mindestens drei Punkten und eine Modulgroesse fuer die Ausrichtung vorliegen.</summary>
    Public Function PruefeModulPlatzierung(ByVal p_IstHochkant As Boolean, ByVal p_zeigeKeineMeldungenAn As Boolean) As Boolean
        If m_Points Is Nothing OrElse m_Points.Length < 3 Then Return False
        Dim groesse As Size = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)
        Return groesse.Width > 0 AndAlso groesse.Height > 0
    End Function

    ''' <summary>True, wenn fuer die Ausrichtung ein Modul mit Groesse ausgewaehlt ist.</summary>
    Public Function PruefeModulAuswahl(ByVal p_IstHochkant As Boolean, ByVal p_zeigeKeineMeldungenAn As Boolean) As Boolean
        Dim groesse As Size = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)
        Return groesse.Width > 0 AndAlso groesse.Height > 0
    End Function

    ''' <summary>
    ''' Bereich (Pixel), in dem Module platziert werden: der vorgegebene Bereich oder die gueltige Dachflaeche. Diese ist
    ''' in mm (GetRegionValidReal); in Pixel wie ErzeugeModul die Lage eines Moduls rechnet (mm / 10 * Massstab + Versatz),
    ''' denn AddModul rechnet den Bereich so zurueck in mm.
    ''' </summary>
    Public Function ErmittlePlatzierungsbereich() As RectangleF
        If Not Me.Bereich.IsEmpty Then Return Me.Bereich
        Dim flaeche_mm As RectangleF
        Using grafik As Graphics = Me.CreateGraphics()
            flaeche_mm = Me.GetRegionValidReal(0, False).GetBounds(grafik)
        End Using
        Return New RectangleF(flaeche_mm.X / 10 * Me.ScaleFactor + m_OffsetXTemp_cm, flaeche_mm.Y / 10 * Me.ScaleFactor + m_OffsetYTemp_cm,
                              flaeche_mm.Width / 10 * Me.ScaleFactor, flaeche_mm.Height / 10 * Me.ScaleFactor)
    End Function

    ''' <summary>Legt ein Modul der Ausrichtung an der Position (mm auf dem Dach) an, so wie AddModulFeld es tut.</summary>
    Public Function ErzeugeModul(ByVal p_IstHochkant As Boolean, ByVal p_ModulVertikalAbstand_mm As Decimal, ByVal p_Position_mm As Point, ByVal p_Ansicht As Object) As Controls.PVModul
        Dim groesse_mm As Size = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)
        Dim groesse_px As New Size(CInt(groesse_mm.Width / 10 * Me.ScaleFactor), CInt(groesse_mm.Height / 10 * Me.ScaleFactor))
        Dim modul As New Controls.PVModul(Me, groesse_px, New Controls.PVModul.delegateAddModulNachReferenzModul(AddressOf Me.AddModulNachReferenzModul), p_IstHochkant, -1, -1, -1, Nothing, -1, Me.m_ModulHoeheZ_m, 0, 0)
        modul.Location = New Point(CInt(p_Position_mm.X / 10 * Me.ScaleFactor + m_OffsetXTemp_cm), CInt(p_Position_mm.Y / 10 * Me.ScaleFactor + m_OffsetYTemp_cm))
        modul.sizeInMM = groesse_mm
        modul.locationInMM = p_Position_mm
        modul.PositionInMM = p_Position_mm
        Return modul
    End Function

    ''' <summary>
    ''' True, wenn die Spalte frei ist, das Modul ganz in der gueltigen Flaeche liegt und kein
    ''' anderes Modul an seiner Stelle liegt.
    ''' </summary>
    Public Function IstModulPlatzierbar(ByVal p_BereichInnerhalb As Boolean, ByVal p_SpalteFrei As Boolean, ByVal p_Modul As Controls.PVModul, ByVal p_DachRegion As Region, ByVal p_RegionValid As Region) As Boolean
        If p_Modul Is Nothing OrElse Not p_SpalteFrei Then Return False
        ' die gueltige Flaeche ist in mm (GetRegionValidReal): die Pruefung der Modulposition in mm, wie beim Modulfeld
        Return Me.PruefeModulPosition(Nothing, Nothing, p_Modul, m_SperrRegionBelegung, p_RegionValid)
    End Function

    ''' <summary>Die Flaeche der Hindernisse (GetSperrRegion) fuer die laufende Belegung, einmal vor ihr gebildet.</summary>
    Private m_SperrRegionBelegung As Region

    Public Sub VorbereitenModulplatzierung()
        Me.UpdateRegion()
        m_SperrRegionBelegung = Me.GetSperrRegion()
    End Sub

    Public Sub AbschliessenModulplatzierung()
        m_SperrRegionBelegung = Nothing
        Me.Invalidate()
    End Sub

    Public Sub VerschattungAktualisieren(ByVal p_Zeichnungsgroesse As Object)
        Me.Invalidate()
    End Sub


    ''' <summary>Das in einem Menue der Strangverschaltung ausgewaehlte Element.</summary>
    Public Class ElementAuswahl
        Public Property Ausgewaehlt As Object

        Public Sub SetAuswahl(ByVal p_Element As Object)
            Me.Ausgewaehlt = p_Element
        End Sub
    End Class

    Public Property StrangverschaltungAnschlussDosenAuswahl As New ElementAuswahl()

    Public Property StrangverschaltungKabelAuswahl As New ElementAuswahl()


    ''' <summary>
    ''' Legt die Dachpunkte an die Eckpunkte: neu (p_Neu: ein neues Dach; sonst, solange noch keine gelegt sind,
    ''' RoofpointsSet) oder wenn ihre Zahl nicht passt; jeder Punkt folgt seiner Ecke, auch im Massstab der Zeichnung
    ''' (beim Zoomen, ByScale, werden sie nicht neu angelegt).
    ''' </summary>
    Public Sub SetRoofpoints(ByVal p_Neu As Boolean)
        If m_Points Is Nothing Then Exit Sub
        If p_Neu OrElse Me.RoofpointsControls.Count <> m_Points.Length Then
            m_RoofpointsControls.Clear()
            For i As Integer = 0 To m_Points.Length - 1
                Dim punkt As New Controls.Roofpoint()
                punkt.ID = i
                punkt.parentRoofElemente = Me
                punkt.Visible = True
                Me.AddRoofPoint(punkt)
            Next
        End If
        For i As Integer = 0 To m_Points.Length - 1
            Dim punkt As Controls.Roofpoint = Me.RoofpointsControls(i)
            punkt.ID = i
            ' Eckpunkte liegen in cm vor: (250, 120) cm sind (2500, 1200) mm.
            punkt.positionInMM = New Point(CInt(m_Points(i).X * 10), CInt(m_Points(i).Y * 10))
            ' Ein Punkt ist ein Kreis von 10 Pixeln um die Ecke: seine Lage ist die Ecke um die halbe Seite versetzt.
            punkt.PointSize = 10
            punkt.Location = New Point(CInt(m_Points(i).X * Me.ScaleFactor + m_OffsetXTemp_cm - punkt.PointSize / 2), CInt(m_Points(i).Y * Me.ScaleFactor + m_OffsetYTemp_cm - punkt.PointSize / 2))
        Next
        ' Die Dachabmessung (m_RoofLeft_mm ...) folgt den Punkten.
        Me.UpdateRoofAbmessung()
        Me.RoofpointsSet = True
        Me.Invalidate()
    End Sub

    ''' <summary>Die Bildebene des Daches, die auf den Umriss des Daches beschnitten wird.</summary>
    Public ReadOnly Property RoofShape As Control
        Get
            Return Me.PictureBoxDach
        End Get
    End Property


    Public Sub BeginUpdate()
        Me.SuspendLayout()
    End Sub

    Public Sub EndUpdate()
        Me.ResumeLayout()
        Me.Invalidate()
    End Sub

    Public Sub ClearModulSelection()
        Me.DeselectAllSelectedModule()
    End Sub

    Public Sub selectionModuleAborted()
        Me.DeselectAllSelectedModule()
    End Sub

    Public Sub resetAuswahl()
        Me.auswahlAufheben()
    End Sub

    Public Sub unMarkAllPoints()
        Me.RoofPointUnselectAll()
    End Sub

    Public Sub setzeMarkierung(ByVal p_Startpunkt As Point)
        m_MarkStartpoint = p_Startpunkt
    End Sub

    Public Sub clearMarkingRect(ByVal p_Grafik As Graphics)
        m_MarkRectAngleF = RectangleF.Empty
        Me.Invalidate()
    End Sub

    ''' <summary>Entfernt die ausgewaehlten Dachobjekte.</summary>
    Public Sub LoescheSelektierteStoerobjekte()
        Me.ListeStoerObjekte.RemoveAll(Function(objekt As Controls.Dachobjekt) objekt.Selected)
        Me.UpdateRegion()
        Me.Invalidate()
    End Sub

    ''' <summary>Verschiebt die ausgewaehlten Dachobjekte um den Versatz (Pixel).</summary>
    Public Sub MoveSelectedPVDisturbObjects(ByVal p_VersatzX As Single, ByVal p_VersatzY As Single)
        For Each objekt As Controls.Dachobjekt In Me.ListeStoerObjekte
            If objekt.Selected Then objekt.Location = New Point(CInt(objekt.Location.X + p_VersatzX), CInt(objekt.Location.Y + p_VersatzY))
        Next
        Me.Invalidate()
    End Sub

    ''' <summary>Verschiebt den ausgewaehlten Dachpunkt um den Versatz (cm).</summary>
    Public Sub selectedRoofIndexshiftStart(ByVal p_VersatzX As Single, ByVal p_VersatzY As Single)
        If m_Points Is Nothing OrElse m_SelectedRoofpointID < 0 OrElse m_SelectedRoofpointID >= m_Points.Length Then Exit Sub
        Dim punkt As PointF = m_Points(m_SelectedRoofpointID)
        Me.MoveRoofpointTo(New PointF(punkt.X + p_VersatzX, punkt.Y + p_VersatzY), m_SelectedRoofpointID)
    End Sub

    ''' <summary>Waehlt die Module aus, die das Rechteck (Pixel) beruehrt; ohne Rechteck wird die Auswahl aufgehoben.</summary>
    Public Sub selectModuls(Optional ByVal p1 As Object = Nothing, Optional ByVal p2 As Object = Nothing, Optional ByVal p3 As Object = Nothing)
        If TypeOf p1 Is RectangleF AndAlso Not DirectCast(p1, RectangleF).IsEmpty Then
            Dim bereich As RectangleF = DirectCast(p1, RectangleF)
            For Each modul As Controls.PVModul In m_ListePVModule
                modul.Selektiert = bereich.IntersectsWith(New RectangleF(modul.Left, modul.Top, modul.Width, modul.Height))
            Next
        Else
            Me.DeselectAllSelectedModule()
        End If
        Me.Invalidate()
    End Sub

    Public Sub ModulZeichnen(ByVal p_Modul As Controls.PVModul)
        p_Modul.updateImage()
        Me.Invalidate()
    End Sub

    ''' <summary>Waehlt das Modul nach dem ausgewaehlten aus (nach dem letzten wieder das erste).</summary>
    Public Sub naechstesModulSelektieren()
        If m_ListePVModule Is Nothing OrElse m_ListePVModule.Count = 0 Then Exit Sub
        Dim index As Integer = m_ListePVModule.FindIndex(Function(modul As Controls.PVModul) modul.Selektiert)
        For Each modul As Controls.PVModul In m_ListePVModule
            modul.Selektiert = False
        Next
        m_ListePVModule((index + 1) Mod m_ListePVModule.Count).Selektiert = True
        ' in das Bild der Zeichnung (ein Invalidate allein zeigte weiter das vorher gewaehlte Modul)
        Me.Neuzeichnen()
    End Sub

    ''' <summary>Waehlt das Dachobjekt nach dem ausgewaehlten aus (nach dem letzten wieder das erste).</summary>
    Public Sub naechstesElementSelektieren()
        If Me.ListeStoerObjekte.Count = 0 Then Exit Sub
        Dim index As Integer = Me.ListeStoerObjekte.FindIndex(Function(objekt As Controls.Dachobjekt) objekt.Selected)
        For Each objekt As Controls.Dachobjekt In Me.ListeStoerObjekte
            objekt.Selected = False
        Next
        Me.ListeStoerObjekte((index + 1) Mod Me.ListeStoerObjekte.Count).Selected = True
        Me.Invalidate()
    End Sub


    Public Sub SetzeDachGeaendert(ByVal p_Geaendert As Boolean)
        Me.Geaendert = p_Geaendert
    End Sub

    Public Sub SetRoofValid(ByVal p_Gueltig As Boolean)
        roofValid = p_Gueltig
    End Sub

    ''' <summary>Fuellt die um den Versatz verschobene Region halbdurchsichtig in der Markierungsfarbe.</summary>
    Public Sub DrawSelectedRegion(ByVal p_Region As Region, ByVal p_VersatzX As Single, ByVal p_VersatzY As Single)
        Me.FuelleVerschobeneRegion(p_Region, p_VersatzX, p_VersatzY, Color.FromArgb(96, m_penMarkierung.Color))
    End Sub

    ''' <summary>Zeichnet die Spur eines verschobenen Moduls: die um den Versatz verschobene Region halbdurchsichtig grau.</summary>
    Public Sub DrawSpur(ByVal p_Region As Region, ByVal p_VersatzX As Single, ByVal p_VersatzY As Single)
        Me.FuelleVerschobeneRegion(p_Region, p_VersatzX, p_VersatzY, Color.FromArgb(96, Color.Gray))
    End Sub

    Private Sub FuelleVerschobeneRegion(ByVal p_Region As Region, ByVal p_VersatzX As Single, ByVal p_VersatzY As Single, ByVal p_Farbe As Color)
        Dim verschoben As Region = p_Region.Clone()
        verschoben.Translate(p_VersatzX, p_VersatzY)
        Using grafik As Graphics = Me.CreateGraphics(), pinsel As New SolidBrush(p_Farbe)
            grafik.FillRegion(pinsel, verschoben)
        End Using
    End Sub

    ''' <summary>Zeichnet das Bild an der Stelle in die Grafik.</summary>
    Public Sub keyControlGraphicsBoolean(ByVal p_Grafik As Graphics, ByVal p_Bild As Image, ByVal p_Position As Point)
        If p_Bild IsNot Nothing Then p_Grafik.DrawImage(p_Bild, p_Position)
    End Sub


    ''' <summary>Meldet die neue Zahl der Module.</summary>
    Public Sub UpdateModulAnzahl()
        RaiseEvent eventModulAnzahlChanged(Me, EventArgs.Empty, Me.ListePVModule.Count, False)
    End Sub

    ''' <summary>
    ''' Meldet die neue Zahl der Dachobjekte; die Zeichnung, ein Bild, wird neu gemalt (das Invalidate nach dem Loeschen
    ''' liess ein geloeschtes Hindernis darauf stehen).
    ''' </summary>
    Public Sub UpdateDachobjektAuswahlControl()
        RaiseEvent eventDachobjektAnzahlChanged(Me, EventArgs.Empty, Me.ListeStoerObjekte.Count)
        Me.UpdateRoofElemente()
    End Sub

    ''' <summary>
    ''' Erzwungenes Loeschen der Nachberechnung, wie es UpdateProjektMonitor12 nach dem Hinzufuegen,
    ''' Verschieben oder Loeschen von Modulen anstoesst: die fuer die alte Belegung berechneten
    ''' Schatten entfallen. Die Module selbst bleiben (alle Module entfernt DeleteAllModule).
    ''' </summary>
    Public Sub DeleteAllModules()
        Me.clearSchatten()
    End Sub

    ''' <summary>
    ''' Eine Bildebene der Zeichnung: ein Bild in der Groesse der Zeichenflaeche, auf das ueber
    ''' Graphics gezeichnet wird, mit Hintergrundfarbe und einem Bereich, auf den beschnitten wird.
    ''' </summary>
    Public Class Bildebene
        Inherits PictureBox

        Private m_Graphics As Graphics
        Private m_Bereich As Region

        Public Property Hintergrundfarbe As Color = Color.Transparent

        Public Sub New(ByVal p_Zeichenflaeche As Control)
            Me.Location = New Point(0, 0)
            Me.Size = If(p_Zeichenflaeche Is Nothing, New Size(1, 1), p_Zeichenflaeche.ClientSize)
            Me.BackColor = Color.Transparent
        End Sub

        Public Property Groesse As Size
            Get
                Return Me.Size
            End Get
            Set(ByVal value As Size)
                If value <> Me.Size Then
                    Me.Size = value
                    Me.NeuesBild()
                End If
            End Set
        End Property

        Public Property Bereich As Region
            Get
                Return m_Bereich
            End Get
            Set(ByVal value As Region)
                m_Bereich = value
                If m_Graphics IsNot Nothing AndAlso value IsNot Nothing Then m_Graphics.Clip = value
            End Set
        End Property

        ''' <summary>Grafik des Bildes der Ebene; das Bild wird bei Bedarf in der Groesse der Ebene angelegt.</summary>
        Public Shadows ReadOnly Property Graphics As Graphics
            Get
                If m_Graphics Is Nothing Then Me.NeuesBild()
                Return m_Graphics
            End Get
        End Property

        ''' <summary>Die Grafik des Bildes der Ebene unter dem Namen, den die Zeichnung nutzt.</summary>
        Public ReadOnly Property LayerGraphics As Graphics
            Get
                Return Me.Graphics
            End Get
        End Property

        Private Sub NeuesBild()
            If m_Graphics IsNot Nothing Then m_Graphics.Dispose()
            Dim altesBild As Image = Me.Image
            Me.Image = New Bitmap(System.Math.Max(1, Me.Width), System.Math.Max(1, Me.Height))
            If altesBild IsNot Nothing Then altesBild.Dispose()
            m_Graphics = System.Drawing.Graphics.FromImage(Me.Image)
            If m_Bereich IsNot Nothing Then m_Graphics.Clip = m_Bereich
            m_Graphics.Clear(Me.Hintergrundfarbe)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso m_Graphics IsNot Nothing Then
                m_Graphics.Dispose()
                m_Graphics = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Die Breite des Befestigungsmittels des Gestellsystems der Zeichnung in cm (aus dem welvinex-Sewafix-Feld).</summary>
    Public ReadOnly Property BefestigungsmittelBreite As Double
        Get
            If Me.parentRoof Is Nothing OrElse Me.parentRoof.DatenZeichnung Is Nothing OrElse Me.parentRoof.DatenZeichnung.Gestellsystem Is Nothing Then Return 0
            Return Me.parentRoof.DatenZeichnung.Gestellsystem.Befestigungsmittelabmessung_m.Width * 100
        End Get
    End Property

    ''' <summary>Die Eckpunkte des Dachs (mm, Zeichnung), für die Maße der Dachfläche (UserRoofComplete.Dachflaeche).</summary>
    Friend Function getDachpunkte_mm() As List(Of PointF)
        Dim punkte As New List(Of PointF)
        If m_RoofpointsControls IsNot Nothing Then
            For Each punkt As Controls.Roofpoint In m_RoofpointsControls
                punkte.Add(punkt.positionInMM)
            Next
        End If
        Return punkte
    End Function


    ' Written from its caller (elmenia UserGestellsystemAuslastung.8, after DeleteAllModule): lays
    ' the modules again from the roof's drawing data.
    Public Sub ModuleErzeugen(ByVal p_Neu As Boolean)
        If Me.parentRoof IsNot Nothing AndAlso Me.parentRoof.DatenZeichnung IsNot Nothing Then
            Me.LesePVModuleEin(Me.parentRoof.DatenZeichnung)
        End If
    End Sub

End Class

