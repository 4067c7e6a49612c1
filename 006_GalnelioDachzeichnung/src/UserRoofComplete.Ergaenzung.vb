Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

Partial Public Class UserRoofComplete



    Public Property AnzahlModuleGesamt As Integer

    ''' <summary>Die Dachkonstruktion des Daches (DachKonstruktion) unter dem Namen, den die Zeichnung liest.</summary>
    Public Property ArtDerDachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Get
            Return Me.DachKonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            Me.DachKonstruktion = value
        End Set
    End Property

    Public Property Ausrichtung As Object


    Public Property BildGroesse As Single

    Public Function Bild_Verkleinert(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function



    Public Property BrushEinteilung As Brush

    Public Property BrushFlaeche As Brush























    ''' <summary>
    ''' Groesse des Hintergrundbildes beim weiten Rollen: das kleinste Vielfache der sichtbaren
    ''' Groesse, das den Wert aufnimmt (Wert 650 bei 200 sichtbar ergibt 800).
    ''' </summary>
    Public Function CalculateBucketSize(ByVal p_Wert As Integer, ByVal p_Sichtbar As Integer) As Integer
        Return CInt(Math.Ceiling(p_Wert / p_Sichtbar)) * p_Sichtbar
    End Function


    Public Property ColorPen As Color


    Public Property ContextMenuStrip_ModuleDrawArea As ContextMenuStrip

    Public Property Dachausrichtung As Object

    Public Property Dachbezeichnung As Object

    ''' <summary>The roof covering of the drawing's data (DatenZeichnung).</summary>
    Public Property Dacheindeckung As Galnelio.Typ.Dacheindeckung
        Get
            If Me.DatenZeichnung Is Nothing Then Return Nothing
            Return Me.DatenZeichnung.Dacheindeckung
        End Get
        Set(ByVal value As Galnelio.Typ.Dacheindeckung)
            Me.DatenZeichnung.Dacheindeckung = value
        End Set
    End Property

    Public Property Dachinformation As Data.Dachzeichnung

    ''' <summary>Meldet dem Programm, ob die Ausrichtung des Daches angezeigt werden soll.</summary>
    Public Sub AusrichtungAnzeigen(ByVal p_Anzeigen As Boolean)
        RaiseEvent roofAusrichtungAnzeigen(Me, EventArgs.Empty, p_Anzeigen)
    End Sub

    ''' <summary>Ob die Dachkonstruktion (Sparren oder Pfetten) angezeigt wird (ZeigeDachkonstruktion).</summary>
    Public Property DachkonstruktionAnzeigen As Boolean
        Get
            Return Me.ZeigeDachkonstruktion
        End Get
        Set(ByVal value As Boolean)
            Me.ZeigeDachkonstruktion = value
        End Set
    End Property

    Public Property DachkonstruktionsTyp As Object

    ''' <summary>Die Dachneigung (Grad) aus den Daten der Zeichnung.</summary>
    Public Property Dachneigung As Single
        Get
            Return Me.DatenZeichnung.DachNeigung_grad
        End Get
        Set(ByVal value As Single)
            Me.DatenZeichnung.DachNeigung_grad = CInt(value)
        End Set
    End Property

    Public Sub Dachsicht_CalculateValues()
    End Sub

    

    Public Property Drehwinkel As Single


    ''' <summary>Die Gebaeudehoehe (mm) aus den Daten der Zeichnung.</summary>
    Public Property Gebaeudehoehe As Single
        Get
            Return Me.DatenZeichnung.Gebaeudehoehe
        End Get
        Set(ByVal value As Single)
            Me.DatenZeichnung.Gebaeudehoehe = CInt(value)
        End Set
    End Property

    Public Property GeneratorMontageGestell As Object

    Public Property GeneratorSubSelected As Object

    Public Function Gestellsystem() As Object
        Return Nothing
    End Function

    Public Property GetDachart As Object



    Public Property GetNeigung As Single

    ''' <summary>Brush of a roof point: the selected colour when its status is True, else the unselected one.</summary>
    Public Function GetRoofpointBrush(ByVal p_Status As Object) As Brush
        Return Me.getBrushRoofPoint(TypeOf p_Status Is Boolean AndAlso CBool(p_Status))
    End Function

    Public Function HoleGrundrissSatteldach() As Object
        Return Nothing
    End Function

    Public Property HooksBrush As Brush

    Public Sub InitUserRoofEditor(ByVal p1 As Object)
    End Sub


    ''' <summary>Eingerichtet ist das Dach, sobald es nicht mehr eingerichtet wird (ByInit).</summary>
    Public ReadOnly Property IsInitialized As Boolean
        Get
            Return Not Me.ByInit
        End Get
    End Property

    Public Property IsLocked As Boolean

    Public Property IsRandBearbeitbar As Boolean

    Public Property IstFlachdach As Boolean

    Public Property Lattenabstand As Single

    


    Public Property ModulsBrush As Brush

    Public Property Montage As Object

    Public Property Neigung_Grad As Single

    Public Property Neigungswinkel As Single

    Public Property ObjektGroesse As Single

    Public Property Origin_X As Object

    Public Property PVAusrichtung As Object


    Public Property PfeilAnzeigen As Boolean

    Public Property Proj_nVerschattetHaufigkeit As Object

    Public Property ProjektID As Integer

    ''' <summary>Die Daten der Zeichnung; aus ihnen liest die Platzierung das Gestellsystem.</summary>
    Public ReadOnly Property Projekt As Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    Public Property RandLEDModul As RandLEDFeld



    Public Property RoofAngle As Object

    Public Property ScaleFaktorUnterdachAussparung As Single

    Public Property SchattenIndex As Integer



    Public Property ShowDachkonstruktion As Boolean

    Public Property ShowDetails As Boolean

    Public Property ShowGrid As Boolean


    Public Property ShowRoofpointInfo As Boolean


    Public Property SnaplinesRefreshed As Boolean

    ''' <summary>Schrittweite beim Verschieben mit den Pfeiltasten.</summary>
    Public Property Spacing As Single = 1

    Public Property Sparrenabstand As Single

    ''' <summary>Womit die Statik des Daches berechnet wird (RoofElemente.istStatikBerechnungMoeglich verlangt es): das
    ''' Gestellsystem der Dachdaten, das 008 im Schritt Dachhaken setzt; ohne eines wird nichts berechnet.</summary>
    Public ReadOnly Property Statikberechnung As Object
        Get
            If Me.Data Is Nothing Then Return Nothing
            Return Me.Data.Gestellsystem
        End Get
    End Property

    Public Property Statik As Object

    Public Property StiftDicke As Object




    ''' <summary>Zustand der Verschattungsanzeige des Daches.</summary>
    Public Class VerschattungsAnzeige
        Private ReadOnly m_Dach As UserRoofComplete
        Public Sub New(ByVal p_Dach As UserRoofComplete)
            m_Dach = p_Dach
        End Sub
        ''' <summary>True, solange die Zeichenflaeche Schatten zeigt.</summary>
        Public ReadOnly Property Aktiv As Boolean
            Get
                Dim schatten As List(Of Data.Shadow) = m_Dach.RoofElemente1.getSchatten()
                Return schatten IsNot Nothing AndAlso schatten.Count > 0
            End Get
        End Property
    End Class

    Public ReadOnly Property Verschattung As VerschattungsAnzeige
        Get
            Return New VerschattungsAnzeige(Me)
        End Get
    End Property

    Public Property Verschiebung As PointF

    Public Property X_Obj As Object

    Public Property Zeichenflaeche As Object

    Public Property Zeichnungsgroesse As SizeF

    Public Property ZeigeGenordetesDach As Boolean

    Public Property ZeigeGespiegeltesDach As Boolean


    Public Property anzahlMPPTverschattungFrei_ist As Integer

    Public Sub checkAlleElementeExaktPositioniert()
    End Sub

    Public Function checkRoofpointAreas() As Boolean
        Return False
    End Function

    Public Function createAddIn(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object) As Object
        Return Nothing
    End Function

    Public Property dachGroesse As SizeF

    Public Property dachModus As Boolean

    Public Sub displayModulhinzufuegen_Click()
    End Sub

    Public Property eigenschaft As Object

    Public Function ermittleWechselrichterKonfiguration(ByVal p1 As Object, ByVal p2 As Object) As Object
        Return Nothing
    End Function

    Public Function everythingNeedsRecalc() As Object
        Return Nothing
    End Function

    ''' <summary>Pinsel der Eckbereiche der Windlastzonen (Farbeinstellung BelastungszoneEcke).</summary>
    Public ReadOnly Property getBrushEckbereich As Brush
        Get
            Return New SolidBrush(If(Me.farbEinstellung, New Farbeinstellungen()).BelastungszoneEcke)
        End Get
    End Property



    ''' <summary>Brush of an unselected rafter point (the caller paints selected ones red): invisible when inactive.</summary>
    Public Function getBrushRafterpunkt(ByVal p_Active As Object, ByVal p_ClipID As Object) As Brush
        Return Me.getBrushRafterPoint(CBool(p_Active), False)
    End Function

    ''' <summary>Pinsel der Randbereiche der Windlastzonen (Farbeinstellung BelastungszoneLaengs).</summary>
    Public ReadOnly Property getBrushRandbereich As Brush
        Get
            Return New SolidBrush(If(Me.farbEinstellung, New Farbeinstellungen()).BelastungszoneLaengs)
        End Get
    End Property



    Public Property getDachelemente As Object

    ''' <summary>The roof construction (rafters or purlins) of the drawing's data.</summary>
    Public ReadOnly Property getDachkonstruktionsart As Galnelio.Typ.Dachkonstruktion
        Get
            If Me.DatenZeichnung Is Nothing Then Return Nothing
            Return Me.DatenZeichnung.DachKonstruktion
        End Get
    End Property

    Public Property getDachkonstruktion As Object

    Public Property getFactorRoofcoordinateSystemMasstabForkeepingNotWholeContentInMinZoom As Single

    Public Property getMaxDistanceY As Object


    Public Property getPrimaerSystem As Object

    Public Property getProjDachausrichtung_azimut As Object

    Public Property getProjDachneigung As Single

    Public Property getRoofLayoutCheckSum As Object

    ''' <summary>The roof construction (rafters or purlins) of the drawing's data.</summary>
    Public ReadOnly Property getTypeDachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Get
            If Me.DatenZeichnung Is Nothing Then Return Nothing
            Return Me.DatenZeichnung.DachKonstruktion
        End Get
    End Property

    Public Property hatDkSeitenansicht As Boolean

    Public Function isPvPlanerModus() As Boolean
        Return False
    End Function

    Public Property isTrapeze As Boolean

    Public Function isVorschau() As Boolean
        Return False
    End Function

    Public Property istDachVeraendert As Boolean

    Public Property istModulbelegungGeaendert As Boolean

    Public Property kabelModus As Boolean

    Public Property kwpDcMaxNeu As Object

    Public Property moveInTilesBool As Boolean

    Public Property plainAzimuth As Object


    Public Property roofPerspektive As Object

    Public Property roofRotation As Object

    Public Property roofType As Object

    Public Sub setModulElementOpTransparent()
    End Sub


    ''' <summary>
    ''' Gibt eine Taste (ihr Name wie in Keys) als Tastenkuerzel an die Zeichnung (HotKeyHandlung): Ziffernblock 6, 4, 8, 2
    ''' und die Pfeiltasten verschieben nach rechts, links, oben, unten, Entf loescht, Tab waehlt das naechste Modul.
    ''' </summary>
    Public Sub tasteSenden(ByVal p1 As Object)
        Select Case CStr(p1)
            Case "NumPad6", "Right" : Me.HotKeyHandlung(HotKeys.MoveRight)
            Case "NumPad4", "Left" : Me.HotKeyHandlung(HotKeys.MoveLeft)
            Case "NumPad8", "Up" : Me.HotKeyHandlung(HotKeys.MoveUp)
            Case "NumPad2", "Down" : Me.HotKeyHandlung(HotKeys.MoveDown)
            Case "Delete", "Tab" : Me.HotKeyHandlung(CStr(p1))
        End Select
    End Sub

    ''' <summary>Die Daten des Daches, in die die Zeichnung nach einer geänderten Ecke ihren Stand schreibt und aus denen das Dach ihn liest (DatenZeichnung).</summary>
    Public ReadOnly Property tempDach As Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    Public Property userOffset_upperLeft_IN_PIXEL As PointF

    ''' <summary>Der Standardzoom, auf den die Anschlussdosen sich beziehen (erzeugeAnschlussDosenDerPVModule setzt ihn wieder auf 1).</summary>
    Public Property zoomStandart As Single = 1



    Private Shared Sub LogError(ByVal p_Text As String)
        System.Diagnostics.Trace.WriteLine(p_Text)
    End Sub

    Public Property Auflager As Object

    ''' <summary>
    ''' Dachpunkte und Gestellsystem bearbeitet der Anwender auf dem Dach, das in die Gestellsystemansicht wechseln darf
    ''' (das der Dachzeichnung, nicht das der Strangverschaltung).
    ''' </summary>
    Public ReadOnly Property DachpunkteBearbeitbar As Boolean
        Get
            Return Me.AllowNavigatToGSysAnsicht
        End Get
    End Property

    Public ReadOnly Property DachpunkteVerschiebbar As Boolean
        Get
            Return Me.AllowNavigatToGSysAnsicht
        End Get
    End Property

    Public ReadOnly Property GestellsystemBearbeitbar As Boolean
        Get
            Return Me.AllowNavigatToGSysAnsicht
        End Get
    End Property

    Public Property Modus As Boolean


    ''' <summary>Randfeld-Auswahl am Dach: meldet, wenn das Feld ausgewaehlt wird.</summary>
    Public Class RandLEDFeld
        Public Event LEDFieldSelected As EventHandler
        Public Sub selectLEDField()
            RaiseEvent LEDFieldSelected(Me, EventArgs.Empty)
        End Sub
    End Class


    ''' <summary>Gegenfarbe zur Dachfarbe, damit Linien auf dem Dach sichtbar bleiben.</summary>
    Public ReadOnly Property ColorInvert As Color
        Get
            Return Color.FromArgb(255 - Me.ColorRoof.R, 255 - Me.ColorRoof.G, 255 - Me.ColorRoof.B)
        End Get
    End Property

    ''' <summary>True, wenn Umrandung und Dach dieselbe Farbe haben und die Umrandung nicht zu sehen waere.</summary>
    Public Function ColorSameBrush(ByVal p_Dach As RoofElemente) As Boolean
        Return Me.ColorBorder.ToArgb() = Me.ColorRoof.ToArgb()
    End Function

    ''' <summary>Farben der Verblechungen und Buegel.</summary>
    Public Property BrushVerblechung As New VerblechungsFarben()

    Public ReadOnly Property getBrushSchieneSelected As Brush
        Get
            Return New SolidBrush(Me.ColorGrundschieneSelektiert)
        End Get
    End Property

    Public ReadOnly Property getBrushSchieneUnselected As Brush
        Get
            Return New SolidBrush(Me.ColorGrundschieneNichtSelektiert)
        End Get
    End Property

    Public ReadOnly Property getBrushQuerschieneSelected As Brush
        Get
            Return New SolidBrush(Me.ColorModulTraegerSelektiert)
        End Get
    End Property

    Public ReadOnly Property getBrushQuerschieneUnselected As Brush
        Get
            Return New SolidBrush(Me.ColorModulTraegerNichtSelektiert)
        End Get
    End Property


    ''' <summary>Einstellungen der Darstellung: Module in der Gestellsystemansicht zeigen, Farbe der Dachkanten.</summary>
    Public Class DarstellungsEinstellungen
        Public Property ModuleImGestellsystemAnzeigen As Boolean = True
        Public Property KantenFarbe As Color = Color.Black
    End Class

    Public Property Einstellungen As New DarstellungsEinstellungen()


    Public Sub zoomen(ByVal p_Faktor As Single)
        Me.RoofElemente1.zoomen(p_Faktor)
    End Sub


    Public Sub ShowRaster(ByVal p_Anzeigen As Boolean)
        Me.m_WithRaster = p_Anzeigen
        Me.RoofElemente1.Invalidate()
    End Sub

    Public Sub ShowZiegelRaster(ByVal p_Anzeigen As Boolean)
        Me.m_ZiegelRaster = p_Anzeigen
        Me.RoofElemente1.Invalidate()
    End Sub

    ''' <summary>Schaltet das Ziegelraster ein oder aus.</summary>
    Public Sub UseRaster(ByVal p_Verwenden As Boolean)
        Me.ShowZiegelRaster(p_Verwenden)
    End Sub


    ''' <summary>Zeigt das Bild mit Lineal und Koordinaten als Hintergrund des Steuerelements.</summary>
    Public Sub Repaint(ByVal p_Bild As Bitmap)
        Me.BackgroundImage = p_Bild
    End Sub

    ''' <summary>Die Ansicht neu: die Zeichenebene wird neu gemalt (AktualisiereAnzeige), ein Invalidate allein zeigte nach dem
    ''' Wechsel in die Strangansicht die Module im Bild der Modulansicht.</summary>
    Public Sub AktualisiereAnsicht()
        Me.RoofElemente1.AktualisiereAnzeige()
        Me.DrawCoordinate(False)
    End Sub

    ''' <summary>Uebernimmt die Daten der Dachzeichnung in das Steuerelement.</summary>
    Public Sub AktualisiereDach(ByVal p_Daten As Data.Dachzeichnung)
        Me.importDatenAusDatenDachzeichnung(p_Daten)
    End Sub

    ''' <summary>
    ''' Die eingelesene Dachzeichnung wird die Dachzeichnung des Steuerelements, wenn es noch keine hat; sonst bleibt
    ''' es bei seiner (die Seiten setzen sie vor dem Einlesen, setDaten/DatenZeichnung): ein Rückgängig-Schritt liest
    ''' die Kopie seines Stands (Verlauf) in die Zeichnung des Dachs, das die Seite zeigt und das Projekt hält.
    ''' </summary>
    Public Sub setzeDachInfo(ByVal p_Daten As Data.Dachzeichnung)
        If Me.DatenZeichnung Is Nothing Then Me.DatenZeichnung = p_Daten
    End Sub

    ''' <summary>Leert die Elemente des Daches vor dem Einlesen.</summary>
    Public Sub resetDachelemente()
        Me.RoofElemente1.clearLists()
        Me.RoofElemente1.clearDachobject()
        Me.RoofElemente1.clearVerschattung()
    End Sub

    Public Sub UpdateStatus()
        Me.RoofElemente1.Invalidate()
    End Sub

    Public Sub StrangVerschaltungAktualisieren()
        Me.RoofElemente1.Invalidate()
    End Sub

    ''' <summary>Setzt den Fokus auf das innere Steuerelement mit dem Namen.</summary>
    Public Sub InnerFocus(ByVal p_Name As String)
        Dim gefunden As Control() = Me.Controls.Find(p_Name, True)
        If gefunden.Length > 0 Then gefunden(0).Focus()
    End Sub

    ''' <summary>Massstab der Seite (das Dach passt in den Rahmen) und Ansicht an den Anfang gerollt.</summary>
    Public Sub ResetAnsichtAuf0()
        Me.RoofElemente1.RoofZoomBack()
        Me.RoofFrame.AutoScrollPosition = Point.Empty
    End Sub

    ''' <summary>
    ''' Die Darstellungsgroessen des Moduls hochkant und quer kommen aus seinen Abmessungen; das
    ''' Programm passt sie ueber eventModulGroesseAbhaenigVomGestellsystemBerechnen dem
    ''' Gestellsystem an. Width ist die waagrechte, Height die Ausdehnung in Fallrichtung.
    ''' </summary>
    Public Sub aktualisierePVModul(ByVal p_PVModul As Galnelio.Interface.Zeichnung.IPVModul)
        If p_PVModul IsNot Nothing Then
            Dim breite_mm As Decimal = p_PVModul.Breite_mm
            Dim laenge_mm As Decimal = p_PVModul.Laenge_mm
            RaiseEvent eventModulGroesseAbhaenigVomGestellsystemBerechnen(Me, p_PVModul, breite_mm, laenge_mm, True)
            Me.m_ModulSizeHochkantDarstellung_mm = New Size(CInt(breite_mm), CInt(laenge_mm))

            breite_mm = p_PVModul.Breite_mm
            laenge_mm = p_PVModul.Laenge_mm
            RaiseEvent eventModulGroesseAbhaenigVomGestellsystemBerechnen(Me, p_PVModul, breite_mm, laenge_mm, False)
            Me.m_ModulSizeQuerDarstellung_mm = New Size(CInt(laenge_mm), CInt(breite_mm))
        End If
        Me.RoofElemente1.Refresh()
    End Sub

#Region "Namen, unter denen das Programm das Dach anspricht"
    ''' <summary>Die Zeichenflaeche mit den Elementen des Daches.</summary>
    Public ReadOnly Property RoofElemente As RoofElemente
        Get
            Return Me.RoofElemente1
        End Get
    End Property

    ''' <summary>Das Dachelement, in dem die Modulfelder angelegt werden (RoofElemente1), unter dem Namen der Modulfeld-Ansicht.</summary>
    Public ReadOnly Property AktivesElement As RoofElemente
        Get
            Return Me.RoofElemente1
        End Get
    End Property

    Public ReadOnly Property RoofElements As RoofElemente
        Get
            Return Me.RoofElemente1
        End Get
    End Property

    ''' <summary>Die Daten des gewählten (gezeichneten) Dachs (DatenZeichnung) und seine Zeichenfläche (RoofElemente1), unter den Namen der Modulwahl (ModPVscout).</summary>
    Public ReadOnly Property selectedDachelement As Dachzeichnung.Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    Public ReadOnly Property Dachelement As RoofElemente
        Get
            Return Me.RoofElemente1
        End Get
    End Property

    Public ReadOnly Property Zeichnung As RoofElemente
        Get
            Return Me.RoofElemente1
        End Get
    End Property

    ''' <summary>Die Daten der Dachzeichnung (DatenZeichnung).</summary>
    Public ReadOnly Property RoofData As Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    Public ReadOnly Property DachDaten As Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    Public ReadOnly Property Data As Data.Dachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

    Public Sub setDaten(ByVal p_Daten As Data.Dachzeichnung)
        Me.DatenZeichnung = p_Daten
    End Sub

    Public Function PVModulNachId(ByVal p_id As Integer) As Controls.PVModul
        Return Me.RoofElemente1.getPVModulAusListe(p_id)
    End Function
#End Region

    ''' <summary>
    ''' Die Maße der Dachfläche als Trapez (geschrieben nach PVscout.BaseGestellsystem.Calnovia.5, das die Rand-
    ''' und Eckzonen eines Trapezdachs prüft), aus den Eckpunkten des Dachs (RoofElemente1, mm).
    ''' </summary>
    Public ReadOnly Property Dachflaeche As Dachflaechenmasse
        Get
            Return New Dachflaechenmasse(Me.RoofElemente1.getDachpunkte_mm(), Me.RoofElemente1.RoofTop_mm, Me.RoofElemente1.RoofBottom_mm)
        End Get
    End Property

    ''' <summary>
    ''' Unterkante (Traufe: die Eckpunkte mit dem größten Y der Zeichnung) und Oberkante (kleinstes Y) des
    ''' Dachs, seine Höhe dazwischen und der Versatz der Oberkante gegen die Unterkante nach rechts (mm).
    ''' </summary>
    Public Class Dachflaechenmasse
        Public ReadOnly Property BreiteUnten_mm As Double
        Public ReadOnly Property BreiteOben_mm As Double
        Public ReadOnly Property Hoehe_mm As Double
        Public ReadOnly Property Versatz_mm As Double

        Public Sub New(ByVal p_Punkte As List(Of PointF), ByVal p_Oben_mm As Single, ByVal p_Unten_mm As Single)
            ' RoofTop_mm ist auf ganze mm gerundet, daher der Spielraum von 1 mm.
            Dim unten As List(Of Double) = p_Punkte.Where(Function(p) Math.Abs(p.Y - p_Unten_mm) < 1).Select(Function(p) CDbl(p.X)).ToList()
            Dim oben As List(Of Double) = p_Punkte.Where(Function(p) Math.Abs(p.Y - p_Oben_mm) < 1).Select(Function(p) CDbl(p.X)).ToList()
            Hoehe_mm = p_Unten_mm - p_Oben_mm
            If unten.Count > 0 Then BreiteUnten_mm = unten.Max() - unten.Min()
            If oben.Count > 0 Then BreiteOben_mm = oben.Max() - oben.Min()
            If unten.Count > 0 AndAlso oben.Count > 0 Then Versatz_mm = oben.Min() - unten.Min()
        End Sub
    End Class

End Class

