Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class PVModul

    ''' <summary>The module's drawn width; setting it sets the width of Size_cm.</summary>
    Public Shadows Property Width As Integer
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Integer)
            Me.Size_cm = New SizeF(value, Me.Size_cm.Height)
        End Set
    End Property

    ''' <summary>The module's drawn height; setting it sets the height of Size_cm.</summary>
    Public Shadows Property Height As Integer
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Integer)
            Me.Size_cm = New SizeF(Me.Size_cm.Width, value)
        End Set
    End Property

    ''' <summary>The module's own picture, drawn under the frame.</summary>
    Public Function getDrawing2D() As Image
        Return Me.getImage()
    End Function

    ''' <summary>The module's picture in the rack-system selection, if one is kept.</summary>
    Public Property Bitmap_Sel As Bitmap

    Public Property gFKategorie As enumGFKategorie = enumGFKategorie.Undefiniert

    Public Sub New()
        MyBase.New()
        Me.MausVerbinden()
    End Sub

    ''' <summary>
    ''' A module on p_Parent. p_Groesse is its drawn size (a Size; other values leave the size
    ''' to be set later), the strang values start unassigned (-1, no inverter) until the string
    ''' wiring sets them.
    ''' </summary>
    Public Sub New(ByVal p_Parent As RoofElemente, ByVal p_Groesse As Object, ByVal p_AddModul As delegateAddModulNachReferenzModul, _
                   ByVal p_Hochkant As Object, ByVal p_StrangNummerFortlaufend As Object, ByVal p_StrangColor As Object, _
                   ByVal p_StrangNummerWR As Object, ByVal p_Wechselrichter As Object, ByVal p_WRNummer As Object, _
                   ByVal p_HoeheZ_m As Decimal, ByVal p_Modultyp As Object, ByVal p_Ausrichtung As Object)
        MyBase.New()
        Me.MausVerbinden()
        Me.parentRoofElemente = p_Parent
        m_delegateAddModulNachReferenzModul = p_AddModul
        If TypeOf p_Groesse Is Size Then Me.Size = DirectCast(p_Groesse, Size)
        If TypeOf p_Hochkant Is Boolean Then m_Hochkant = CBool(p_Hochkant)
        If IsNumeric(p_StrangNummerFortlaufend) Then m_StrangNummerFortlaufend = CInt(p_StrangNummerFortlaufend)
        If IsNumeric(p_StrangColor) Then m_StrangColor = CInt(p_StrangColor)
        If IsNumeric(p_StrangNummerWR) Then m_StrangNummerWR = CInt(p_StrangNummerWR)
        m_Wechselrichter = TryCast(p_Wechselrichter, Galnelio.Interface.Strangverschaltung.IWechselrichter)
        If IsNumeric(p_WRNummer) Then m_WRNummer = CInt(p_WRNummer)
        m_HoeheZ_m = p_HoeheZ_m
        Me.Modulausrichtung = p_Ausrichtung
    End Sub

    ''' <summary>
    ''' A module laid out from its normal (portrait) size in cm at the given location.
    ''' </summary>
    Public Sub New(ByVal p_Parent As RoofElemente, ByVal p_Bild As Object, ByVal p_AddModul As delegateAddModulNachReferenzModul, _
                   ByVal p_GroesseNormalHochkant_cm As Object, ByVal p_Location As Object, ByVal p_Abstand As Object, _
                   ByVal p_LocationNormal_px As Object, ByVal p_Hochkant As Boolean, _
                   ByVal p_StrangNummerFortlaufend As Integer, ByVal p_StrangColor As Integer, ByVal p_StrangNummerWR As Integer, _
                   ByVal p_Wechselrichter As Galnelio.Interface.Strangverschaltung.IWechselrichter, ByVal p_WRNummer As Integer, _
                   ByVal p_HoeheZ_m As Decimal, ByVal p_Modultyp As Object, ByVal p_Ausrichtung As Object)
        Me.New(p_Parent, Nothing, p_AddModul, p_Hochkant, p_StrangNummerFortlaufend, p_StrangColor, p_StrangNummerWR, _
               p_Wechselrichter, p_WRNummer, p_HoeheZ_m, p_Modultyp, p_Ausrichtung)
        If TypeOf p_Bild Is Image Then Me.BackgroundImage = DirectCast(p_Bild, Image)
        If TypeOf p_GroesseNormalHochkant_cm Is SizeF Then Me.Size_cm = DirectCast(p_GroesseNormalHochkant_cm, SizeF)
        If TypeOf p_Location Is Point Then Me.Location = DirectCast(p_Location, Point)
        If TypeOf p_Abstand Is Size Then m_Modulabstand_mm = DirectCast(p_Abstand, Size)
        If TypeOf p_LocationNormal_px Is Point Then Me.positionInPixel = DirectCast(p_LocationNormal_px, Point)
    End Sub

    ''' <summary>
    ''' A module placed by the automatic layout at p_PositionInMM with the given vertical spacing.
    ''' </summary>
    Public Sub New(ByVal p_Parent As RoofElemente, ByVal p_Hochkant As Boolean, ByVal p_VertikalAbstand_mm As Decimal, _
                   ByVal p_PositionInMM As Point, ByVal p_ExterneBerechnung As Object)
        MyBase.New()
        Me.MausVerbinden()
        Me.parentRoofElemente = p_Parent
        m_Hochkant = p_Hochkant
        m_Modulabstand_mm = New Size(m_Modulabstand_mm.Width, CInt(p_VertikalAbstand_mm))
        m_PositionInMM = p_PositionInMM
    End Sub

    ''' <summary>Die Mausereignisse, die die Zeichnung an das Modul weitergibt, gehen an seine Behandlungen.</summary>
    Private Sub MausVerbinden()
        AddHandler Me.MouseDown, AddressOf Me.Modul_MouseDown
        AddHandler Me.MouseMove, AddressOf Me.Modul_MouseMove
        AddHandler Me.MouseUp, AddressOf Me.pictureBox_MouseUp
    End Sub

    ''' <summary>
    ''' Linke Maustaste auf dem Modul: es wird ausgewaehlt (mit Strg zur Auswahl hinzu, sonst allein) und in der
    ''' Modulebene gezogen; die Lage beim Druck (Pixel der Zeichnung) ist der Bezug der Verschiebung. Die Auswahl
    ''' meldet sie der Seite (UpdateModulInfo, wie der Klick des Moduls): erst sie gibt das Menue der Dachzeichnung frei.
    ''' </summary>
    Private Sub Modul_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If parentRoofElemente Is Nothing OrElse e.Button <> MouseButtons.Left Then Exit Sub
        If Not Me.Selected AndAlso Not RoofElemente.IsControlKeyPressed() Then
            parentRoofElemente.DeselectAll()
            parentRoofElemente.DeselectAllPVDisturbobjects()
        End If
        Me.Selected = True
        parentRoofElemente.UpdateModulInfo(Me)
        m_Clicked = parentRoofElemente.DachModus = enumDachModus.ModulEbene
        oldMouselocation = New Point(Me.Location.X + e.X, Me.Location.Y + e.Y)
        parentRoofElemente.UpdateRoofElemente()
    End Sub

    Public Property IsModuleSelect As Boolean

    Public Property ParentGeneratorEinheit As Object

    Public Property ToolTipText As Object

    Public Property istMarkiert As Boolean

    Public Property Moduldaten As Object

    ''' <summary>The module's drawn size, kept as its Size_cm (as Width and Height do).</summary>
    Public Property Size As System.Drawing.Size
        Get
            Return New Size(MyBase.Width, MyBase.Height)
        End Get
        Set(ByVal value As System.Drawing.Size)
            Me.Size_cm = New SizeF(value.Width, value.Height)
        End Set
    End Property

    Public Property WechselrichterSetzen As Object

    Public Property IsSelectable As Boolean

    ''' <summary>
    ''' Das Modul ist kein Steuerelement, es hat kein Graphics: RedrawImage ruft dies, wo ihm das
    ''' Bild misslingt ("malen irgendwelche Rechtecke drauf"): das Modul malt sein schlichtes Bild.
    ''' </summary>
    Public Sub CreateGraphics()
        Me.drawImage()
    End Sub

    Public Property zeichnungsModulgroesse As Object

    Public Sub AddPVModul()
    End Sub

    Public Property getParent As Object

    Public Property ModulGroesse As Object

    ' The colours drawStrangverschaltung paints a module with in string view (without them it
    ' failed on a brush of Nothing and the module kept its plain picture): black text, hatch and
    ' frame, the string's label on white, an unwired module in grey trellis.

    Public Property textColor As System.Drawing.Color = Color.Black

    Public Property colorBsp As Color = Color.Black

    Public Property colorStrangFirstPdf As Color = Color.Black

    Public Property bgColorStrangNotSet As System.Drawing.Brush = Brushes.LightGray

    Public Property bgStrang As System.Drawing.Brush = Brushes.White

    Public Property textBrush As System.Drawing.Brush = Brushes.Black

    Public Property colorStrangNotSet As System.Drawing.Color = Color.LightGray

    Public Property SizeScaled As System.Drawing.SizeF

    Public Property Info As Object

    Public Function getPositionForRaster() As System.Drawing.Point
        Return Nothing
    End Function

    Public Sub zeigeVerschiebung(ByVal p1 As Integer, ByVal p2 As Integer)
    End Sub

    Public Sub SetContextMenu(ByVal p1 As Global.Galnelio.Dachzeichnung.Controls.PVModul)
    End Sub

    Public Property LocationMM As System.Drawing.PointF

    Public Property SizeMM As System.Drawing.SizeF

    Public Property PVAusrichtung As Object

    Public Property WidthMM As Single

    Public Property HeightMM As Single

    ''' <summary>The module's centre in mm: PositionInMM plus half of sizeInMM.</summary>
    Public ReadOnly Property Mittelpunkt As Point
        Get
            Return Point.Round(New PointF(Me.PositionInMM.X + Me.sizeInMM.Width / 2.0F, Me.PositionInMM.Y + Me.sizeInMM.Height / 2.0F))
        End Get
    End Property

    Public ReadOnly Property MittelpunktX As Integer
        Get
            Return Me.Mittelpunkt.X
        End Get
    End Property

    ''' <summary>The module's upper left corner in mm (its PositionInMM).</summary>
    Public ReadOnly Property TopLeftCorner_mm As PointF
        Get
            Return New PointF(Me.PositionInMM.X, Me.PositionInMM.Y)
        End Get
    End Property

    Public Function GetModulNahAnMausPosition() As System.Drawing.Point
        Return Nothing
    End Function

    Public Property RectAreaInMMx10 As System.Drawing.RectangleF

    ''' <summary>The module's lower right corner in cm (Right_cm, Bottom_cm).</summary>
    Public ReadOnly Property RightBottom As PointF
        Get
            Return New PointF(Me.Right_cm, Me.Bottom_cm)
        End Get
    End Property

    ''' <summary>Nummer des Moduls auf dem Dach, die AddModul vergibt: seine ID (Item.Equals vergleicht Module nach ihr).</summary>
    Public Property index As Integer
        Get
            Return Me.ID
        End Get
        Set(ByVal value As Integer)
            Me.ID = value
        End Set
    End Property

    Public Property GeneratorEinheit As Object

    Public Property MPPTNummer As Integer

    Public Property Markiert As Boolean

    Public Property Tag As Object

    Public Property PositionImRaster As Object

    Public Sub AddQuerlattung(ByVal p1 As Object)
    End Sub

    Public Property Position As Object

    Public Property ModulSize As System.Drawing.SizeF

    Public Property IstSichtbar As Boolean

    Public Property KantenAbstand As Integer

    Public Property LabelID As Integer

    Public Property GetPositonInCM As System.Drawing.Point

    Public Property setSelected As Boolean

    ''' <summary>The generator unit the module belongs to (PvGeneratorEinheit under the name the drawing uses).</summary>
    Public Property parentRect As IGeneratorEinheit
        Get
            Return Me.PvGeneratorEinheit
        End Get
        Set(ByVal value As IGeneratorEinheit)
            Me.PvGeneratorEinheit = value
        End Set
    End Property

    Public Property fi_internNumberWR As Integer

    Public Property coordUnscaled As PointF

    Public Property reihenFolge As Object

    Public Property PVModulIdentifikation As Object

    Public Property Kopie As Integer

    ''' <summary>Die Art, wie das Modul liegt (wie Data.PVModul.Modultyp): hochkant (Hochkant) oder quer.</summary>
    Public ReadOnly Property ModulTyp As Object
        Get
            Return Me.Hochkant
        End Get
    End Property

    ''' <summary>The module's frame in mm (Rectangle).</summary>
    Public ReadOnly Property getRechteck As RectangleF
        Get
            Return Me.Rectangle
        End Get
    End Property

    ''' <summary>The module's origin (upper left corner) in mm.</summary>
    Public ReadOnly Property Raumposition_Ursprung As PointF
        Get
            Return Me.TopLeftCorner_mm
        End Get
    End Property

    Public Property Ausrichtung As Integer

    Public Property siteLocation As Object

    Public Property ModulNr As Object

    Public Property Abmessung As Object

    Public Property GetX As Integer

    Public Property GetX2 As Integer

    Public Property GetY2 As Integer

    Public Property GetY As Integer

    Public Property X As Integer

    Public Property Y As Integer

    ''' <summary>The gap to the neighbouring modules in mm.</summary>
    Public Property Modulabstand As Size
        Get
            Return m_Modulabstand_mm
        End Get
        Set(ByVal value As Size)
            m_Modulabstand_mm = value
        End Set
    End Property

    Public Property Modulausrichtung As Object

    Public Property positionInPixel As System.Drawing.Point

    Public Property positionXInPixel As Single

    Public Property positionYInPixel As Single

    Public Property MitVerschattung As Boolean

    Public Property MitStrangverschaltung As Boolean

    ' Lage und Hoehe des Moduls auf der Zeichenflaeche (Pixel), wie sie die Flaechenrechnung liest.
    Public ReadOnly Property TopmitOffsetZeichnungsflaecheVerschattung_Level0 As Single
        Get
            Return Me.Top
        End Get
    End Property

    Public ReadOnly Property LeftmitOffsetZeichnungsflaecheVerschattung_Level0 As Single
        Get
            Return Me.Left
        End Get
    End Property

    Public ReadOnly Property HeightMitOffsetZeichnungsflaecheVerschattung_Level0 As Single
        Get
            Return Me.Height
        End Get
    End Property

    Public Sub Focus()
    End Sub

    ''' <summary>Das Modul ist gewählt, wie seine Leser es nehmen (istEinModulSelektiert, GetLastSelectedModulID, DeleteSelectedModulOrAllModul).</summary>
    Public ReadOnly Property isActiveModul As Boolean
        Get
            Return Me.Selected
        End Get
    End Property

    Public Property pvmodul_name As String

    Public Property ModulIndex As Integer

    Public Sub setzeStatikBerechnungGueltig(ByVal p1 As Boolean)
    End Sub

    Public Sub aktiviereStatikBerechnung_memberReset()
    End Sub

    Public Property getModulabmessungenInCM_Horizontal As Single

    Public Property getModulabmessungenInCM_Vertikal As Single

    Public Property Anzahl As Object

    Public Property Anstellwinkel As Object

    Public Property gewaelterWR As Object

    Public Property PVParkName As Object

    ''' <summary>Reihe und Spalte im Raster wie beim Modul mit der Nummer p_Index (der Vorlage einer Kopie).</summary>
    Public Sub setRasterWerte(ByVal p_Index As Object)
        Dim vorlage As PVModul = parentRoofElemente.ListePVModule.Find(Function(m) m.index = CInt(p_Index))
        If vorlage IsNot Nothing Then Me.IndexReihe = vorlage.IndexReihe : Me.IndexSpalte = vorlage.IndexSpalte
    End Sub

    ''' <summary>The module's upper left corner on the drawing in mm (its PositionInMM).</summary>
    Public Function getPosiAufLeinwand() As PointF
        Return New PointF(Me.PositionInMM.X, Me.PositionInMM.Y)
    End Function

    Public Property FortlaufendeNummer As Integer

    Public Property Nummer As Object

    Public Property NummerierungsRichtung As Global.Galnelio.Typ.Richtung

    Public Property transparent As Boolean

    Public Property ReflectionOn As Object

    Public Property IntZusatzdaemmung As Object

    Public Property ModulAussparungOben_cm As Object

    Public Property ModulAussparungLinksRechts_cm As Object

    Public Property HasCards As Boolean

    Public Sub removeCards()
    End Sub

    Public Property InvNr As Object

    Public Property StringNr As Object

    Public Property PVModulID As Object

    Public Property Version As Object

    Public Property setModulTyp As Object

    ''' <summary>Die vier Ecken des Moduls in mm auf dem Dach, von oben links im Uhrzeigersinn.</summary>
    Public ReadOnly Property getPointsInMM As Point()
        Get
            Return {Me.locationInMM, New Point(Me.locationInMM.X + Me.sizeInMM.Width, Me.locationInMM.Y), New Point(Me.locationInMM.X + Me.sizeInMM.Width, Me.locationInMM.Y + Me.sizeInMM.Height), New Point(Me.locationInMM.X, Me.locationInMM.Y + Me.sizeInMM.Height)}
        End Get
    End Property

    Public Property angle_deg As Object

    Public Property moved As Boolean

    ''' <summary>The module's frame in mm: its position and size.</summary>
    Public ReadOnly Property Rectangle As RectangleF
        Get
            Return New RectangleF(Me.TopLeftCorner_mm, New SizeF(Me.sizeInMM.Width, Me.sizeInMM.Height))
        End Get
    End Property

    Public Property Richtung As Global.Galnelio.Typ.Richtung

    Public Property RasterPosition As Object

    Public Property StrangVerschaltungsIndex As Integer

    ''' <summary>Lage des Moduls in cm (Top_cm/Left_cm), nach der die Modulfelder Reihen und Spalten bilden.</summary>
    Public ReadOnly Property PositionY As Single
        Get
            Return Me.Top_cm
        End Get
    End Property

    Public ReadOnly Property PositionX As Single
        Get
            Return Me.Left_cm
        End Get
    End Property

    Public Sub onClick()
    End Sub

    Public Property sizeInPixel As System.Drawing.SizeF

    Public Property isSpecialObject As Boolean

    Public Property Modul As Integer

    ''' <summary>In welche Richtung die Schienen unter dem Modul verlaengert werden koennen (die Pruefung der zweilagigen Klemmsysteme setzt es).</summary>
    Public Property Verlaengerung As VerlaengerungsMoeglichkeiten = VerlaengerungsMoeglichkeiten.UNBESTIMMT

    Public Property Spalte As Integer


    ' Selection under the names the drawing uses; all are the item's Selected.

    Public Property ModulIsSelected As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property

    Public Function istSelektiert() As Boolean
        Return Me.Selected
    End Function

    Public Function getModulIstSelektiert() As Boolean
        Return Me.Selected
    End Function


    Public Sub Auswaehlen(ByVal p_Auswahl As Boolean)
        Me.Selected = p_Auswahl
    End Sub


    Public Sub SetSelectedOhneBildUpdate(ByVal p_Selected As Boolean)
        Me.SelectWithOutUpdate(p_Selected)
    End Sub


    ' The module's error flag (HasError).

    Public Function getModulHatFehler() As Boolean
        Return Me.HasError
    End Function

    Public Property istModulFehlerhaft As Boolean
        Get
            Return Me.HasError
        End Get
        Set(ByVal value As Boolean)
            Me.HasError = value
        End Set
    End Property


    ' The module's connection box (IDAnschlussDose).

    Public Property AnschlussDoseID As Integer
        Get
            Return Me.IDAnschlussDose
        End Get
        Set(ByVal value As Integer)
            Me.IDAnschlussDose = value
        End Set
    End Property

    Public Sub SetAnschlussDoseId(ByVal p_ID As Integer)
        Me.IDAnschlussDose = p_ID
    End Sub


    ' The module's ID (the item's ID).

    Public Property ModulID As Integer
        Get
            Return Me.ID
        End Get
        Set(ByVal value As Integer)
            Me.ID = value
        End Set
    End Property

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    Public ReadOnly Property intID As Integer
        Get
            Return Me.ID
        End Get
    End Property


    ' The module's position in mm (PositionInMM).

    Public Property Position_mm As Point
        Get
            Return Me.PositionInMM
        End Get
        Set(ByVal value As Point)
            Me.PositionInMM = value
        End Set
    End Property

    Public Property Pos_mm As Point
        Get
            Return Me.PositionInMM
        End Get
        Set(ByVal value As Point)
            Me.PositionInMM = value
        End Set
    End Property

    Public Property locationInMM As Point
        Get
            Return Me.PositionInMM
        End Get
        Set(ByVal value As Point)
            Me.PositionInMM = value
        End Set
    End Property


    ' Portrait or landscape (Hochkant).

    Public Property IstHochformat As Boolean
        Get
            Return Me.Hochkant
        End Get
        Set(ByVal value As Boolean)
            Me.Hochkant = value
        End Set
    End Property

    Public Property IstHochkant As Boolean
        Get
            Return Me.Hochkant
        End Get
        Set(ByVal value As Boolean)
            Me.Hochkant = value
        End Set
    End Property

    Public ReadOnly Property Querformat As Boolean
        Get
            Return Not Me.Hochkant
        End Get
    End Property

    Public Sub ToggleAusrichtung()
        Me.Hochkant = Not Me.Hochkant
    End Sub


    ' The gap to the next module in mm (ModulAbstand_mm).

    Public Property AbstandInMM As Size
        Get
            Return Me.ModulAbstand_mm
        End Get
        Set(ByVal value As Size)
            Me.ModulAbstand_mm = value
        End Set
    End Property

    Public Property modulAbstandInMM As Size
        Get
            Return Me.ModulAbstand_mm
        End Get
        Set(ByVal value As Size)
            Me.ModulAbstand_mm = value
        End Set
    End Property


    Public Property Verschaltet As Boolean
        Get
            Return Me.IstVerschaltet
        End Get
        Set(ByVal value As Boolean)
            Me.IstVerschaltet = value
        End Set
    End Property


    Public Property Neigung_Grad As Double
        Get
            Return Me.NeigungGrad
        End Get
        Set(ByVal value As Double)
            Me.NeigungGrad = value
        End Set
    End Property


    Public Property WR_Index As Integer
        Get
            Return Me.WRNummer
        End Get
        Set(ByVal value As Integer)
            Me.WRNummer = value
        End Set
    End Property


    ' The module's picture (the item's image).

    Public Property ModulBild As Image
        Get
            Return Me.getImage()
        End Get
        Set(ByVal value As Image)
            Me.setImage(value)
        End Set
    End Property

    Public Property Bild As Image
        Get
            Return Me.getImage()
        End Get
        Set(ByVal value As Image)
            Me.setImage(value)
        End Set
    End Property

    Public Property Originalbild As Image
        Get
            Return Me.getImage()
        End Get
        Set(ByVal value As Image)
            Me.setImage(value)
        End Set
    End Property

    Public Property BackgroundImage As Image
        Get
            Return Me.getImage()
        End Get
        Set(ByVal value As Image)
            Me.setImage(value)
        End Set
    End Property

    Public Sub setModulBild(ByVal p_Bild As Image)
        Me.setImage(p_Bild)
    End Sub

    Public Function getModulBildCopy() As Image
        If Me.getImage() Is Nothing Then Return Nothing
        Return CType(Me.getImage().Clone(), Image)
    End Function


    ' Redraw requests: the module draws its picture anew.

    Public Sub Invalidate()
        Me.updateImage()
    End Sub

    Public Sub Refresh()
        Me.updateImage()
    End Sub

    Public Sub UpdateModulBild()
        Me.updateImage()
    End Sub

    ''' <summary>
    ''' Zeichnet das Bild des Moduls in seiner Groesse: ein Rechteck in der Modulfarbe des Dachs (nach
    ''' Zellmaterial und Zelltechnologie), markiert oder fehlerhaft in der Auswahlfarbe, mit Rand. updateImage
    ''' legt es danach aus BackgroundImage bzw. getImage in seinen Zwischenspeicher (ein Aufruf von
    ''' updateImage hier liefe im Kreis).
    ''' </summary>
    Public Sub drawImage()
        If parentRoofElemente Is Nothing OrElse Me.Width <= 0 OrElse Me.Height <= 0 Then Return
        Dim dach As UserRoofComplete = parentRoofElemente.parentRoof
        Dim bild As New Bitmap(Me.Width, Me.Height)
        Using grafik As Graphics = Graphics.FromImage(bild), _
              pinsel As Brush = If(Selected OrElse HasError, New SolidBrush(dach.ColorAuswahl), dach.getBrushPVModule(dach.ModulMaterial, dach.ModulTechnologie))
            grafik.FillRectangle(pinsel, 0, 0, bild.Width, bild.Height)
            grafik.DrawRectangle(Pens.Black, 0, 0, bild.Width - 1, bild.Height - 1)
        End Using
        Me.BackgroundImage = bild
        Me.setImage(bild)
    End Sub


    Public Sub initEntsprechendKontextMenü()
        Me.buildContextMenu()
    End Sub


    Public Sub MarkiereFarbe(ByVal p_Markiert As Boolean)
        Me.Markiert = p_Markiert
    End Sub


    ' The module's outline in mm (GetGraphicsPath_mm).

    Public Function GetGraphicsPath(Optional ByVal p_Position_mm As Object = Nothing, Optional ByVal p_Size_mm As Object = Nothing) As Drawing2D.GraphicsPath
        If TypeOf p_Position_mm Is PointF AndAlso TypeOf p_Size_mm Is SizeF Then Return Me.GetGraphicsPath_mm(DirectCast(p_Position_mm, PointF), DirectCast(p_Size_mm, SizeF))
        If TypeOf p_Position_mm Is PointF Then Return Me.GetGraphicsPath_mm(DirectCast(p_Position_mm, PointF))
        Return Me.GetGraphicsPath_mm()
    End Function

    Public Function GetGraphicPathPVModule(ByVal p_Position_mm As PointF, ByVal p_Size_mm As SizeF) As Drawing2D.GraphicsPath
        Return Me.GetGraphicsPath_mm(p_Position_mm, p_Size_mm)
    End Function

    ' The module's string values under the names the wiring uses.

    ''' <summary>Running number of the module's string (StrangNummerFortlaufend).</summary>
    Public Property NummerStrang As Integer
        Get
            Return Me.StrangNummerFortlaufend
        End Get
        Set(ByVal value As Integer)
            Me.StrangNummerFortlaufend = value
        End Set
    End Property

    Public Property StrangNummer As Integer
        Get
            Return Me.StrangNummerFortlaufend
        End Get
        Set(ByVal value As Integer)
            Me.StrangNummerFortlaufend = value
        End Set
    End Property


    ''' <summary>Number of the string at its inverter (StrangNummerWR).</summary>
    Public Property NummerString As Integer
        Get
            Return Me.StrangNummerWR
        End Get
        Set(ByVal value As Integer)
            Me.StrangNummerWR = value
        End Set
    End Property


    ''' <summary>Position of the module in its string (StrangVerschaltungFortlaufendeModulnummer).</summary>
    Public Property PositionInStrang As Integer
        Get
            Return Me.StrangVerschaltungFortlaufendeModulnummer
        End Get
        Set(ByVal value As Integer)
            Me.StrangVerschaltungFortlaufendeModulnummer = value
        End Set
    End Property

    Public Property StrangPosition As Integer
        Get
            Return Me.StrangVerschaltungFortlaufendeModulnummer
        End Get
        Set(ByVal value As Integer)
            Me.StrangVerschaltungFortlaufendeModulnummer = value
        End Set
    End Property

    Public Sub setStrangPosition(ByVal p_Position As Integer)
        Me.StrangVerschaltungFortlaufendeModulnummer = p_Position
    End Sub


    ''' <summary>Direction the string runs through the module (StrangVerschaltungAuslegungsRichtung).</summary>
    Public Property Orientierung As Galnelio.Typ.Richtung
        Get
            Return Me.StrangVerschaltungAuslegungsRichtung
        End Get
        Set(ByVal value As Galnelio.Typ.Richtung)
            Me.StrangVerschaltungAuslegungsRichtung = value
        End Set
    End Property


    ''' <summary>Takes back the marking of the module.</summary>
    Public Sub reSetHighLight()
        Me.Markiert = False
    End Sub


    ''' <summary>
    ''' Gives the module all string values of another (used when two modules are swapped): its
    ''' position in the string, string number, inverter, string number at the inverter, MPPT,
    ''' the X of its position in mm and the string direction.
    ''' </summary>
    Public Sub setModulAllenWertenZu(ByVal p_PositionInStrang As Integer, ByVal p_NummerStrang As Integer, _
                                     ByVal p_Wechselrichter As Galnelio.Interface.Strangverschaltung.IWechselrichter, _
                                     ByVal p_NummerString As Integer, ByVal p_MPPTNummer As Integer, ByVal p_PositionX_mm As Integer, _
                                     ByVal p_Orientierung As Galnelio.Typ.Richtung, ByVal p_wurdeModulGetauscht As Boolean)
        Me.PositionInStrang = p_PositionInStrang
        Me.NummerStrang = p_NummerStrang
        Me.Wechselrichter = p_Wechselrichter
        Me.NummerString = p_NummerString
        Me.MPPTNummer = p_MPPTNummer
        Me.PositionInMM = New Point(p_PositionX_mm, Me.PositionInMM.Y)
        Me.Orientierung = p_Orientierung
    End Sub

    ''' <summary>Whether a shift key is held (read through WinForms, which Mono offers).</summary>
    Public Function ShiftTasteGedrueckt() As Boolean
        Return (Control.ModifierKeys And Keys.Shift) = Keys.Shift
    End Function


    ''' <summary>The angle brought into 0 .. 360 degrees, e.g. -30 gives 330 and 400 gives 40.</summary>
    Public Function NormiereWinkel(ByVal p_Winkel_Grad As Double) As Double
        Dim winkel As Double = p_Winkel_Grad Mod 360
        If winkel < 0 Then winkel += 360
        Return winkel
    End Function


    ''' <summary>
    ''' Whether the module's place on the drawing (its location moved by p_Offset) overlaps the
    ''' visible window.
    ''' </summary>
    Public Function IstImSichtbarenBereich(ByVal p_VisibleFenster As Rectangle, ByVal p_Offset As Point) As Boolean
        Dim modul As New Rectangle(Me.Location.X + p_Offset.X, Me.Location.Y + p_Offset.Y, Math.Max(1, Me.Width), Math.Max(1, Me.Height))
        Return p_VisibleFenster.IntersectsWith(modul)
    End Function

    ''' <summary>Whether the module lies in the visible part of its drawing (always, without a known window).</summary>
    Public ReadOnly Property ImSichtbarenBereich As Boolean
        Get
            If Me.parentRoofElemente Is Nothing Then Return True
            Return Me.IstImSichtbarenBereich(Me.parentRoofElemente.ClientRectangle, Point.Empty)
        End Get
    End Property


    ''' <summary>Whether the module belongs to a string (it has a string number).</summary>
    Public Function isStrangElement() As Boolean
        Return Me.StrangNummerFortlaufend > -1
    End Function


    Public Function getRegionRealOnRoof() As Region
        Return Me.ModulRegionReal
    End Function


    ' A changed string colour shows when the module draws its picture anew.

    Public Sub changeColor()
        Me.updateImage()
    End Sub

    Public Sub updateImageStrangverschaltung()
        Me.drawStrangverschaltung()
    End Sub


    Public Sub ChangeControllable(ByVal p_Bedienbar As Boolean)
        Me.Enabled = p_Bedienbar
    End Sub


    Public Sub Show()
        Me.Visible = True
    End Sub

    ' The module type's data as the drawing hands them over from the stored drawing.

    Public Property Hersteller As String

    Public Property Modulname As String

    Public Property Leistung_Wp As Decimal

    Public Property ModulLaenge_mm As Decimal

    Public Property ModulBreite_mm As Decimal

    Public Property Dicke_mm As Decimal

    Public Property Modulbezeichnung As String

    ''' <summary>Takes over the module type's data (maker, name, power, length, width, thickness, label).</summary>
    Public Sub SetModulDaten(ByVal p_Hersteller As Object, ByVal p_Modulname As Object, ByVal p_Leistung_Wp As Object, ByVal p_Laenge_mm As Object, _
                             ByVal p_Breite_mm As Object, ByVal p_Dicke_mm As Object, ByVal p_Modulbezeichnung As Object, ByVal p_Aktualisieren As Boolean)
        Me.Hersteller = CStr(p_Hersteller)
        Me.Modulname = CStr(p_Modulname)
        If IsNumeric(p_Leistung_Wp) Then Me.Leistung_Wp = CDec(p_Leistung_Wp)
        If IsNumeric(p_Laenge_mm) Then Me.ModulLaenge_mm = CDec(p_Laenge_mm)
        If IsNumeric(p_Breite_mm) Then Me.ModulBreite_mm = CDec(p_Breite_mm)
        If IsNumeric(p_Dicke_mm) Then Me.Dicke_mm = CDec(p_Dicke_mm)
        Me.Modulbezeichnung = CStr(p_Modulbezeichnung)
        If p_Aktualisieren Then Me.updateImage()
    End Sub

    ''' <summary>Sets the module's context menu for its current selection.</summary>
    Public Sub ShowMenu()
        Me.setContextMenuBySelctionChanged()
    End Sub


    ''' <summary>Tells the drawing that the module's selection changed (SelectionChanged).</summary>
    Public Sub OnSelectedChanged(ByVal p_Modul As PVModul, ByVal p_Selected As Boolean)
        Me.reisedasevent(p_Modul, p_Selected)
    End Sub

    ''' <summary>Redraws the module when it lies in the visible window (updateImage).</summary>
    Public Sub UpdateModul(ByVal p_VisibleFenster As Rectangle, ByVal p_Offset As Point)
        Me.updateImage(p_VisibleFenster, p_Offset)
    End Sub


    Public Sub setzeContextMenu(ByVal p_Menu As ContextMenu)
        Me.ContextMenu = p_Menu
    End Sub


    ''' <summary>Shows the given picture as the module's image.</summary>
    Public Sub drawPicture(ByVal p_Bild As Bitmap)
        Me.setImage(p_Bild)
    End Sub


    ''' <summary>Sets the module's context menu (in string-wiring mode the drawing's own menu).</summary>
    Public Sub setContextMenuStrangverschaltung()
        Me.setContextMenuBySelctionChanged()
    End Sub


    ''' <summary>Redraws the module so a new shading shows.</summary>
    Public Sub VerschattungAktualisieren()
        Me.updateImage()
    End Sub

    ''' <summary>Waagrechte Lage der Verankerung des Moduls in mm (sein linker Rand, PositionInMM.X); die Ballastzonen der Aufstaenderung pruefen sie gegen die Feldgrenzen in mm.</summary>
    Public ReadOnly Property Verankerung As Single
        Get
            Return Me.PositionInMM.X
        End Get
    End Property

    ''' <summary>Reihe und Spalte des Moduls in seinem Modulfeld (ab 1 gezaehlt, Reihen von oben, Spalten von links), wie das Gestellsystem sie beim Einteilen des Feldes setzt.</summary>
    Public Property IndexReihe As Integer

    Public Property IndexSpalte As Integer

    ''' <summary>Das Modul haelt nur einen Platz frei (kein echtes Modul); die Buegelsetzung uebergeht solche Module.</summary>
    Public Property IstPlatzhalter As Boolean

    ''' <summary>
    ''' The gap to the neighbour on that side in m, 0 where it has none (written from the welvinex
    ''' Sewafix field's overhang correction, which treats a side with 0 as open).
    ''' </summary>
    Public ReadOnly Property Links_LateralerAbstand_m As Double
        Get
            If Not Me.hatLinkenNachbar Then Return 0
            Return (Me.Left_cm - Me.LinkeNachbarn(0).Right_cm) / 100
        End Get
    End Property
    Public ReadOnly Property Rechts_LateralerAbstand_m As Double
        Get
            If Not Me.hatRechtenNachbar Then Return 0
            Return (Me.RechteNachbarn(0).Left_cm - Me.Right_cm) / 100
        End Get
    End Property
    Public ReadOnly Property Oben_VertikalerAbstand_m As Double
        Get
            If Not Me.hatOberenNachbar Then Return 0
            Return (Me.Top_cm - Me.ObereNachbarn(0).Bottom_cm) / 100
        End Get
    End Property
    Public ReadOnly Property Unten_VertikalerAbstand_m As Double
        Get
            If Not Me.hatUnterenNachbar Then Return 0
            Return (Me.UntereNachbarn(0).Top_cm - Me.Bottom_cm) / 100
        End Get
    End Property

    ''' <summary>
    ''' Whether the module's short side lies at that edge as it is drawn (top and bottom for an
    ''' upright module, left and right for a landscape one); from the welvinex Wasefix field.
    ''' </summary>
    Public Function PV_modultyp_ist_kurze_Seite_oben() As Boolean
        Return Me.Breite_mm <= Me.Laenge_mm
    End Function
    Public Function PV_modultyp_ist_kurze_Seite_unten() As Boolean
        Return Me.Breite_mm <= Me.Laenge_mm
    End Function
    Public Function PV_modultyp_ist_kurze_Seite_links() As Boolean
        Return Me.Laenge_mm <= Me.Breite_mm
    End Function
    Public Function PV_modultyp_ist_kurze_Seite_rechts() As Boolean
        Return Me.Laenge_mm <= Me.Breite_mm
    End Function

    ' Written from the TRICF duo south field (Zenlalio/Modulfeld/TRICFduoSuedAufstaenderung.5.vb,
    ' BereiheImModulfeldAlsStoerbereichSetzen): how the module is fastened (nichtBenötigt: it needs no
    ' fastening of its own; held, Unbekannt until set), whether it stands in the row or column of
    ' another module, and its gap to a module north of it (up in the drawing), in cm.
    Public Enum enumBefestigungsArt
        Unbekannt
        nichtBenötigt
    End Enum
    Public Property BefestigungsArt As enumBefestigungsArt

    ' This module, when its top edge is that of p_Modul (its row; within p_Toleranz_cm, exactly when
    ' negative), else Nothing.
    Public Function Nebeneinander(ByVal p_Modul As PVModul, ByVal p_Toleranz_cm As Single) As PVModul
        If p_Modul IsNot Nothing AndAlso p_Modul IsNot Me AndAlso Math.Abs(Me.Top_cm - p_Modul.Top_cm) <= Math.Max(p_Toleranz_cm, 0) Then Return Me
        Return Nothing
    End Function

    ' This module, when its left edge is that of p_Modul (its column; tolerance as Nebeneinander), else Nothing.
    Public Function Untereinander(ByVal p_Modul As PVModul, ByVal p_Toleranz_cm As Single) As PVModul
        If p_Modul IsNot Nothing AndAlso p_Modul IsNot Me AndAlso Math.Abs(Me.Left_cm - p_Modul.Left_cm) <= Math.Max(p_Toleranz_cm, 0) Then Return Me
        Return Nothing
    End Function

    Public Function UntererAbstandZuModulNachNorden(ByVal p_Modul As PVModul) As Double
        Return Me.Top_cm - p_Modul.Bottom_cm
    End Function

    ' The module's first point in north-south alignment: its upper left corner in mm (TRICF box south, .4).
    Public ReadOnly Property PositionModulGleichNordsuedAusrichtungErsterPunkt As PointF
        Get
            Return Me.TopLeftCorner_mm
        End Get
    End Property

    ' The number of feet the module stands on (TRICF box east-west ballast, .4, groups modules by it); held.
    Public Property FussCount As Single

    ' Where the module's mounting rail starts: its top edge in cm, as for its unit (IGeneratorEinheit).
    Public ReadOnly Property MountingRail_DistanceStart As Single
        Get
            Return Me.Top_cm
        End Get
    End Property

End Class

End Namespace
