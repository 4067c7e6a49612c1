' Exposes the roof drawing control's settings as properties: designer-visible colours and ruler
' width, permission flags, and roof and module values. Many roof values are thin pass-throughs to
' the Dachzeichnung object held in DatenZeichnung, so that object must be assigned before any of
' them is read or written. Colour and ruler setters invalidate the control so the next paint uses
' the new value, and the size setters recompute the scale through UpdateFactor. Some getters do
' work of their own. Wartungsgang recalculates and raises an event, UnverschalteteModulanzahl
' copies its value from RoofElemente1, and several Allow flags depend on each other.
Option Strict On

Imports Galnelio.Typ
Imports Galnelio.BaseClass
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Classes
Imports Galnelio.AttributeManagement
Imports System.ComponentModel
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Helper.SolarWinkelHelper
Imports Galnelio.Interface.Komponente
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Galnelio.Sprache
Imports System.Collections.Generic
Imports Galnelio.Dachzeichnung.Typ

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage

#Region "Events"


#End Region

#Region "Properties"

#Region "Attribute - Sichtbare Properties im Property-Fenster"

    ''' <summary>
    ''' The designer converts the DefaultValue string to a Color and treats that value as the one
    ''' not to serialize. The setter invalidates the control so it repaints with the new colour; the
    ''' colour properties below follow the same pattern.
    ''' </summary>
    <Browsable(True), DefaultValue(GetType(Color), "255; 227; 0"), Description("Farbe für Sparren (nicht selektiert)"), Category("Farben")> _
    Public Property ColorRoofbeamUnSelected() As Color
        Get
            Return m_ColorRoofbeamUnSelected
        End Get
        Set(ByVal value As Color)
            m_ColorRoofbeamUnSelected = value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Color), "255; 227; 0"), Description("Farbe für Schiene (nicht selektiert)"), Category("Farben")> _
    Public Property ColorGrundschieneSelektiert() As Color
        Get
            Return m_ColorGrundschieneSelektiert
        End Get
        Set(ByVal value As Color)
            m_ColorGrundschieneSelektiert = value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Color), "255; 227; 0"), Description("Farbe für Dacheckpunkt (selektiert)"), Category("Farben")> _
    Public Property ColorGrundschieneNichtSelektiert() As Color
        Get
            Return m_ColorGrundschieneNichtSelektiert
        End Get
        Set(ByVal value As Color)
            m_ColorGrundschieneNichtSelektiert = value
            Me.Invalidate()
        End Set
    End Property


  

    <Browsable(True), DefaultValue(GetType(Color), "Black"), Description("Farbe für Dacheckpunkt (nicht selektiert)"), Category("Farben")> _
    Public Property ColorRoofPointUnSelected() As Color
        Get
            Return m_ColorRoofPointUnSelected
        End Get
        Set(ByVal value As Color)
            m_ColorRoofPointUnSelected = value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Color), "Red"), Description("Farbe für Dacheckpunkt (selektiert)"), Category("Farben")> _
   Public Property ColorRoofPointSelected() As Color
        Get
            Return m_ColorRoofPointSelected
        End Get
        Set(ByVal value As Color)
            m_ColorRoofPointSelected = value
            Me.Invalidate()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The setter keeps the caller's list itself, not a copy, so later changes made by either side
    ''' are seen by both.
    ''' </summary>
    Public Property ListOfErrorTextKeys As List(Of String)
        Get
            Return m_listOfErrorTextKeys
        End Get
        Set(ByVal value As List(Of String))
            m_listOfErrorTextKeys = value
        End Set
    End Property

    ''' <summary>
    ''' Backing data object for the pass-through properties below. The setter only stores the
    ''' reference; it neither repaints nor recalculates anything.
    ''' </summary>
    Public Property DatenZeichnung() As Dachzeichnung.Data.Dachzeichnung
        Get
            Return m_datenZeichnung
        End Get
        Set(ByVal value As Dachzeichnung.Data.Dachzeichnung)
            m_datenZeichnung = value
        End Set
    End Property

    ''' <summary>
    ''' This and the following Overloads properties forward straight to DatenZeichnung without a
    ''' null check. Reading or writing any of them while DatenZeichnung is Nothing raises a
    ''' NullReferenceException.
    ''' </summary>
    Public Overloads Property DachKonstruktion() As Galnelio.Typ.Dachkonstruktion
        Get
            Return Me.DatenZeichnung.DachKonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            Me.DatenZeichnung.DachKonstruktion = value
        End Set
    End Property

    Public Overloads Property Hoehe_mm() As Integer
        Get
            Return DatenZeichnung.Hoehe_mm
        End Get
        Set(ByVal value As Integer)
            DatenZeichnung.Hoehe_mm = value
        End Set
    End Property

    Public Overloads Property DachNeigung_grad() As Integer
        Get
            Return DatenZeichnung.DachNeigung_grad
        End Get
        Set(ByVal value As Integer)
            DatenZeichnung.DachNeigung_grad = value
        End Set
    End Property

    Public Overloads Property Ausrichtung_grad() As Integer
        Get
            Return DatenZeichnung.Ausrichtung_grad
        End Get
        Set(ByVal value As Integer)
            DatenZeichnung.Ausrichtung_grad = value
        End Set
    End Property

    Public Overloads Property AttikaHoehe_m() As Double
        Get
            Return DatenZeichnung.AttikaHoehe_m
        End Get
        Set(ByVal value As Double)
            DatenZeichnung.AttikaHoehe_m = value
        End Set
    End Property

    Public Overloads Property GradzahlAbschraegung_Grad() As Double
        Get
            Return DatenZeichnung.GradzahlAbschraegung_Grad
        End Get
        Set(ByVal value As Double)
            DatenZeichnung.GradzahlAbschraegung_Grad = value
        End Set
    End Property

    Public Overloads Property Einflussflaeche_m2() As Double
        Get
            Return DatenZeichnung.Einflussflaeche_m2
        End Get
        Set(ByVal value As Double)
            DatenZeichnung.Einflussflaeche_m2 = value
        End Set
    End Property

    Public Overloads Property Dachparallel() As Boolean
        Get
            Return DatenZeichnung.Dachparallel
        End Get
        Set(ByVal value As Boolean)
            DatenZeichnung.Dachparallel = value
        End Set
    End Property

    Public Overloads Property Dachart() As Dachart
        Get
            Return DatenZeichnung.Dachart
        End Get
        Set(ByVal value As Dachart)
            ' A flat roof is refused for the DACHELEMENTE construction. The assignment is dropped
            ' silently, the stored Dachart stays as it was and nothing is repainted. Because And
            ' evaluates both sides, DachKonstruktion is read even when value is not FLACHDACH.
            If DachKonstruktion = Global.Galnelio.Typ.Dachkonstruktion.DACHELEMENTE And value = Global.Galnelio.Typ.Dachart.FLACHDACH Then
                Return
            End If


            ' Repaint only on a real change; assigning the current value again does nothing.
            If DatenZeichnung.Dachart <> value Then

                DatenZeichnung.Dachart = value
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when DatenZeichnung holds no module, which the two properties below check
    ''' for.
    ''' </summary>
    Public ReadOnly Property PVModul() As IPVModul
        Get
            Return Me.DatenZeichnung.PVModul
        End Get
    End Property

    Public ReadOnly Property ModulTechnologie As Zellen
        Get
            If Me.DatenZeichnung.PVModul Is Nothing Then
                Return Nothing
            Else
                ' A technology equal to New Zellen is reported as UNBEKANNT; any other value is
                ' passed through unchanged.
                If Me.DatenZeichnung.PVModul.Technologie = New Zellen Then
                    Return Zellen.UNBEKANNT
                Else
                    Return Me.DatenZeichnung.PVModul.Technologie
                End If
            End If
        End Get

    End Property

    Public ReadOnly Property ModulMaterial As Zellenmaterial
        Get
            ' Same null guard as ModulTechnologie, but with no mapping to UNBEKANNT: the module's
            ' material is returned as stored.
            If Me.DatenZeichnung.PVModul Is Nothing Then
                Return Nothing
            Else
                Return Me.DatenZeichnung.PVModul.Zellenmaterial
            End If
        End Get

    End Property


    Public Overloads Property Wartungsgang() As Wartungsgang
        Get
            ' Reading is not free of side effects. Each read first recomputes the roof view
            ' values, then raises WartungsgangChanged with the current object, and only then
            ' returns it. A handler of that event that reads this property again re-enters this
            ' getter and raises the event again.
            Me.Dachsicht_CalculateValues()
            RaiseEvent WartungsgangChanged(Me, EventArgs.Empty, DatenZeichnung.Wartungsgang)
            Return Me.DatenZeichnung.Wartungsgang
        End Get
        Set(ByVal value As Wartungsgang)
            ' The setter only stores the value. No recalculation and no event happen until the
            ' next read.
            DatenZeichnung.Wartungsgang = value
        End Set
    End Property


    Public Overloads Property Dehnungsfuge() As Dehnungsfuge
        Get
            Return DatenZeichnung.Dehnungsfuge
        End Get
        Set(ByVal value As Dehnungsfuge)
            DatenZeichnung.Dehnungsfuge = value
        End Set
    End Property


    Public ReadOnly Property Graphics() As System.Drawing.Graphics
        Get
            ' Created on first access and then reused. Every later read returns the same
            ' Graphics object.
            ' A new Graphics object is created when the handle or the client size has changed.
            If Me.m_Graphics Is Nothing OrElse Me.m_GraphicsHandle <> Me.Handle OrElse Me.m_GraphicsSize <> Me.ClientSize Then
                ' The previous Graphics is disposed before it is replaced. A caller must not keep
                ' an object returned earlier across a resize or handle change, and should read the
                ' property again instead.
                If Me.m_Graphics IsNot Nothing Then
                    Me.m_Graphics.Dispose()
                End If
                ' CreateGraphics draws directly onto the window outside the paint cycle, so
                ' anything drawn with it is lost at the next repaint.
                Me.m_Graphics = Me.CreateGraphics()
                ' Reading Handle creates the window handle if it does not exist yet. The handle
                ' and size recorded here are what the next read compares against.
                Me.m_GraphicsHandle = Me.Handle
                Me.m_GraphicsSize = Me.ClientSize
            End If
            Return Me.m_Graphics
        End Get
    End Property

    ''' <summary>
    ''' Handle and client size the cached m_Graphics was created for; together with the null check
    ''' they decide when Graphics builds a new object.
    ''' </summary>
    Private m_GraphicsHandle As IntPtr
    Private m_GraphicsSize As Size

    Public Property ModusKabelZeichnen As enumModusKabelZeichnen
        Get
            Return Me.m_ModusKabelZeichnen
        End Get
        Set(ByVal value As enumModusKabelZeichnen)
            Me.m_ModusKabelZeichnen = value
        End Set
    End Property

    ''' <summary>
    '''    Wird durch Aufruf von *Init() auf True gesetzt!
    '''    Wird bei Update... (zB Einfügen eines Flächenelements...) nach dem durchlaufen auf False gesetzt.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VerwerfeModuleUndStoerobjekteBeimNeuZeichnen As Boolean
        Get
            Return Me.m_VerwerfeModuleUndStoerobjekteBeimNeuZeichnen
        End Get
        Set(ByVal value As Boolean)
            m_VerwerfeModuleUndStoerobjekteBeimNeuZeichnen = value
        End Set
    End Property

    Public Property DachMussNeugezeichnetWerden As Boolean
        Get
            Return Me.m_DachMussNeugezeichnetWerden
        End Get
        Set(ByVal value As Boolean)
            m_DachMussNeugezeichnetWerden = value
        End Set
    End Property

    Public ReadOnly Property ByInit As Boolean
        Get
            Return Me.m_ByInit
        End Get
    End Property


    Public Property GeneratorMontage() As GeneratorMontage
        Get
            Return m_GeneratorMontage
        End Get
        Set(ByVal value As GeneratorMontage)
            ' Assigning the current value returns early; the setter has no further side effect in
            ' either case.
            If m_GeneratorMontage = value Then Return
            m_GeneratorMontage = value
        End Set
    End Property


    ''' <summary>
    ''' Größe gibt diejenige Flächa an über, welcher aus dem jeweiligen UserControl herausgesehen werden kann.
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SizeInCM() As Size
        Get
            Return Me.m_SizeInCM
        End Get
        Set(ByVal value As Size)
            Me.m_SizeInCM = value
            ' Every assignment recomputes the scale, even when one dimension is zero.
            UpdateFactor(True)
        End Set
    End Property


    ''' <summary>
    ''' Entspricht z.B. der Originalmaße eines Daches
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SizeRealInCM() As Size
        Get
            Return Me.m_SizeRealInCM
        End Get
        Set(ByVal value As Size)
            m_SizeRealInCM = value

            ' UpdateFactor runs only when both dimensions are positive. For example, Size(1200, 0)
            ' is stored but leaves the current scale unchanged, so the old fit stays until a valid
            ' size arrives.
            If value.Height > 0 Then
                If value.Width > 0 Then
                    UpdateFactor(True)
                End If
            End If


        End Set
    End Property


    ''' <summary>
    ''' Held at 1: the drawing has one scale, the zoom (RoofElemente1.ScaleFactor). The roof's fit into the frame,
    ''' in cm per pixel as UpdateFactor reckons it (m_ScaleFactor), goes into the zoom.
    ''' </summary>
    Public ReadOnly Property ScaleFactor() As Single
        Get
            Return 1.0F
        End Get
    End Property

    ''' <summary>Der Zoom (Pixel je cm), in dem das Dach in den Rahmen passt; 1, solange keine Groesse gesetzt ist.</summary>
    Friend ReadOnly Property ZoomPassend() As Single
        Get
            ' Inverts the cm-per-pixel factor into pixels per cm. Example: an m_ScaleFactor of 2.5
            ' gives 1 / 2.5 = 0.4 pixels per cm. A factor of 0 or below falls back to 1, so there
            ' is no division by zero.
            Return If(Me.m_ScaleFactor > 0, 1.0F / Me.m_ScaleFactor, 1.0F)
        End Get
    End Property

    Public ReadOnly Property ModulSizeHochkantDarstellung_mm() As Size
        Get
            Return Me.m_ModulSizeHochkantDarstellung_mm
        End Get
    End Property

    Public ReadOnly Property ModulSizeQuerDarstellung_mm() As Size
        Get
            Return Me.m_ModulSizeQuerDarstellung_mm
        End Get
    End Property


    ''' <summary>
    ''' Entscheidet ob Hoch- oder Quer-  diejenige Funktion für die Modulgröße zu berechnen
    ''' </summary>
    ''' <param name="p_IstHochkant"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ModulSizeEffektiv_mm(ByVal p_IstHochkant As Boolean) As Size
        Get
            ' True picks the portrait size and False the landscape size; both are cached fields
            ' and nothing is computed here.
            If p_IstHochkant = True Then
                Return m_ModulSizeHochkantDarstellung_mm
            Else
                Return m_ModulSizeQuerDarstellung_mm
            End If
        End Get
    End Property


    ''' <summary>
    ''' Stored as given with no range check, so a zero or negative step is kept as it is.
    ''' </summary>
    Public Property ShifStep_cm() As Single
        Get
            Return Me.m_ShiftStep_cm
        End Get
        Set(ByVal value As Single)
            Me.m_ShiftStep_cm = value
        End Set
    End Property

    Public Property WithRaster() As Boolean
        Get
            Return Me.m_WithRaster
        End Get
        Set(ByVal value As Boolean)
            Me.m_WithRaster = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an ob es sich beim Raster um ZiegelRaster handelt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ZiegelRaster() As Boolean
        Get
            Return Me.m_ZiegelRaster
        End Get
        Set(ByVal value As Boolean)
            Me.m_ZiegelRaster = value
        End Set
    End Property


    Public Property Offset() As Point
        Get
            Return Me.m_Offset
        End Get
        Set(ByVal value As Point)
            Me.m_Offset = value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return Me.m_ID
        End Get
        Set(ByVal value As Integer)
            Me.m_ID = value
        End Set
    End Property

    Public Property UnverschalteteModulanzahl() As Integer
        Get
            'In die Get() legen, da sonst die Zeichnung komisch ausschaut.
            If m_UnverschalteteModulanzahl <> Me.RoofElemente1.UnverschalteteModulAnzahl Then
                m_UnverschalteteModulanzahl = Me.RoofElemente1.UnverschalteteModulAnzahl
            End If

            Return Me.m_UnverschalteteModulanzahl
        End Get
        Set(ByVal value As Integer)
            Me.m_UnverschalteteModulanzahl = value
        End Set
    End Property

    Public Property Dachname() As String
        Get
            Return m_Dachname
        End Get
        Set(ByVal value As String)
            m_Dachname = value
        End Set
    End Property


    Public Property AllowX_YPfeil() As Boolean
        Get
            Return m_AllowX_YPfeil
        End Get
        Set(ByVal value As Boolean)
            m_AllowX_YPfeil = value
        End Set
    End Property

    Public Property AllowDachManuellVerarbeiten() As Boolean
        Get
            Return m_AllowDachManuellVerarbeiten
        End Get
        Set(ByVal value As Boolean)
            m_AllowDachManuellVerarbeiten = value
        End Set
    End Property

    Public Property AllowDachVerformung() As Boolean
        Get
            Return m_AllowDachVerformung
        End Get
        Set(ByVal value As Boolean)
            m_AllowDachVerformung = value
        End Set
    End Property

    Public Property AllowSetGestellsystem() As Boolean
        Get
            ' Gated by the stored navigation field, not by the AllowNavigatToGSysAnsicht property.
            ' While that field is False this returns False whatever was assigned here. The
            ' assigned value is kept and shows again once the field becomes True.
            If Me.m_AllowNavigatToGSysAnsicht = False Then
                Return False
            Else
                Return m_AllowSetGestellsystem
            End If

        End Get
        Set(ByVal value As Boolean)
            m_AllowSetGestellsystem = value
        End Set
    End Property
    'DIALPJ-61 Zur Seitenansicht wechseln
    Public Property AllowNavigatToGSysAnsicht() As Boolean
        Get
            If Me.DatenZeichnung IsNot Nothing Then
                If Me.DatenZeichnung.Gestellsystem IsNot Nothing Then
                    Return m_AllowNavigatToGSysAnsicht
                End If
            End If
            If m_AllowNavigatToGSysAnsicht = False Then
                Return False
            End If
            Return m_AllowNavigatToGSysAnsicht
        End Get
        Set(ByVal value As Boolean)
            m_AllowNavigatToGSysAnsicht = value
        End Set
    End Property

    Public Property AllowNavigatToSeitenAnsicht() As Boolean
        Get
            ' Side view is never offered for a flat roof, and only while navigation to the GSys
            ' view is allowed; the stored flag decides only when both checks pass. Unlike the
            ' getter above, DatenZeichnung is dereferenced here without a null check.
            If Me.DatenZeichnung.Dachart = Global.Galnelio.Typ.Dachart.FLACHDACH Then
                Return False
            End If

            If Not Me.m_AllowNavigatToGSysAnsicht Then
                Return False
            End If

            Return m_AllowNavigatToSeitenAnsicht
        End Get
        Set(ByVal value As Boolean)
            m_AllowNavigatToSeitenAnsicht = value
        End Set
    End Property

    Public Property AllowZiegelRaster() As Boolean
        Get
            Return m_AllowZiegelRaster
        End Get
        Set(ByVal value As Boolean)
            Me.m_AllowZiegelRaster = value
            ' Disallowing the tile raster also switches the raster off through UseRaster(False).
            ' Allowing it again does not switch the raster back on.
            If value = False Then
                Me.UseRaster(False)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Ruler width in pixels with a designer default of 50. The setter invalidates the control so
    ''' the ruler is redrawn at the new width.
    ''' </summary>
    <Browsable(True), DefaultValue(GetType(Integer), "50"), Description("Wie breit ist das Lineal auf der linken Seite, y-Achse"), Category("Lineal")> _
    Public Property LinealBreiteAufDerLinkenSeite_pixel() As Integer
        Get
            Return m_LinealBreiteAufDerLinkenSeite_pixel
        End Get
        Set(ByVal value As Integer)
            m_LinealBreiteAufDerLinkenSeite_pixel = value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region "Methoden"


#End Region

End Class
