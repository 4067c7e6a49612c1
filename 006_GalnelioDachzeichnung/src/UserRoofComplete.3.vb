' Holds the setup entry point and the designer-visible colour and texture settings of the
' UserRoofComplete control, which draws a roof with its static zones, PV modules, rafters, rafter
' points, module rails and roof beams. init_UserRoofComplete hands a roof element to the editor
' setup and then links the element back to this control. Each appearance property keeps its value
' in a private m_ field that the drawing code reads. Setting most of them calls Invalidate, so the
' new value shows on the next paint. ColorOutOfRoof is the exception: it changes RoofFrame's base
' background and repaints RoofElemente1 at once.
Imports System.ComponentModel
Imports Galnelio.Sprache

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage



#Region "private Properties"

#End Region

#Region "Initialisation Routines"


    ''' <summary>
    ''' Call this before the roof element is shown. InitUserRoofEditor runs first, and only
    ''' afterwards does the element receive its back reference to this control. Code inside the
    ''' editor setup therefore cannot rely on parentRoof already pointing here.
    ''' </summary>
    Public Sub init_UserRoofComplete(ByRef p_RoofElement As RoofElemente)
        InitUserRoofEditor(p_RoofElement)
        ' The element keeps this control as parentRoof, so it can reach the colour settings and
        ' other state defined on UserRoofComplete.
        p_RoofElement.parentRoof = Me
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' The attributes place the property in the designer's "Farben" group and supply its
    ''' description text. DefaultValue gives the value the designer treats as unchanged, which it
    ''' leaves out of generated code and restores on Reset. The Color string is parsed by the
    ''' designer's Color converter.
    ''' </summary>
    <Browsable(True)>
    <Description("Farbe des Hintergrundes im Linealbereich")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "241, 242, 236")>
    Public Shadows Property ColorBackgroundRuler As Color
        Get
            Return m_ColorBackgroundRuler
        End Get
        Set(value As Color)
            m_ColorBackgroundRuler = value
            ' Invalidate only queues a repaint of this control's client area, so setting several
            ' colours in a row still leads to a single redraw.
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Dachfarbe")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "Chocolate")>
    Public Shadows Property ColorRoof As Color
        Get
            Return m_ColorRoof
        End Get
        Set(value As Color)
            m_ColorRoof = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Unlike the colour properties, the texture has no DefaultValue attribute, so the designer has
    ''' no fixed value to compare it with. The setter accepts Nothing, and the stored image object
    ''' itself is kept rather than a copy.
    ''' </summary>
    <Browsable(True)>
    <Description("Dachtextur")>
    <Category("Farben")>
    Public Shadows Property TexturRoof As Image
        Get
            Return m_TexturRoof
        End Get
        Set(value As Image)
            m_TexturRoof = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe des Dachrandes")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "Brown")>
    Public Shadows Property ColorBorder As Color
        Get
            Return m_ColorBorder
        End Get
        Set(value As Color)
            m_ColorBorder = value
            Invalidate()
        End Set
    End Property
    <Browsable(True)>
    <Description("Farbe außerhalb des Daches (Hintergrund)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "LightGreen")>
    Public Shadows Property ColorOutOfRoof As Color
        Get
            Return m_ColorOutOfRoof
        End Get
        Set(value As Color)
            m_ColorOutOfRoof = value
            ' The area outside the roof is the drawing panel's own background, so this colour
            ' is set on RoofFrame's base BackColor and is not painted by this
            ' control.
            RoofFrame.setMyBaseBackcolor(m_ColorOutOfRoof)

            ' Refresh invalidates RoofElemente1 together with its child controls and paints them
            ' synchronously before the setter returns. This differs from the queued Invalidate
            ' that the other properties use.
            RoofElemente1.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Zones F and G are the static load areas of the roof; each zone gets its own fill colour so
    ''' the two can be told apart in the drawing.
    ''' </summary>
    <Browsable(True)>
    <Description("Frabe für Statik Zone F")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "139, 69, 19")>
    Public Shadows Property ColorZoneF As Color
        Get
            Return m_ColorZoneF
        End Get
        Set(value As Color)
            m_ColorZoneF = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Frabe für Statik Zone G")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "222, 184, 135")>
    Public Shadows Property ColorZoneG As Color
        Get
            Return m_ColorZoneG
        End Get
        Set(value As Color)
            m_ColorZoneG = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' According to their descriptions, the three PV module colours (monocrystalline,
    ''' polycrystalline, CIS) are only the fallback used when no module image is available.
    ''' </summary>
    <Browsable(True)>
    <Description("Farbe der Module (monokristalline) wenn kein Bild vorhanden ist")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "DarkBlue")>
    Public Shadows Property ColorPVModuleMonokristalline As Color
        Get
            Return m_ColorPVModuleMonokristalline
        End Get
        Set(value As Color)
            m_ColorPVModuleMonokristalline = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe der Module (polykristalline) wenn kein Bild vorhanden ist")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "Blue")>
    Public Shadows Property ColorPVModulePolykristalline As Color
        Get
            Return m_ColorPVModulePolykristalline
        End Get
        Set(value As Color)
            m_ColorPVModulePolykristalline = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe der Module (CIS) wenn kein Bild vorhanden ist")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "Black")>
    Public Shadows Property ColorPVModuleCIS As Color
        Get
            Return m_ColorPVModuleCIS
        End Get
        Set(value As Color)
            m_ColorPVModuleCIS = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The rafter, rail and rafter point colours come in selected and unselected pairs, so the
    ''' drawing code can show the selection state. Changing any one of them repaints the whole
    ''' control.
    ''' </summary>
    <Browsable(True)>
    <Description("Farbe für Sparren (selektiert)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "255; 227; 0")>
    Public Shadows Property ColorRafterSelected As Color
        Get
            Return m_ColorRafterSelected
        End Get
        Set(value As Color)
            m_ColorRafterSelected = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe für Sparren (selektiert)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "0; 0; 0")>
    Public Shadows Property ColorModulTraegerSelektiert As Color
        Get
            Return m_ColorModulTraegerSelektiert
        End Get
        Set(value As Color)
            m_ColorModulTraegerSelektiert = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe für Sparren (selektiert)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "0; 0; 0")>
    Public Shadows Property ColorModulTraegerNichtSelektiert As Color
        Get
            Return m_ColorModulTraegerNichtSelektiert
        End Get
        Set(value As Color)
            m_ColorModulTraegerNichtSelektiert = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe für Sparren (nicht selektiert)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "255; 227; 0")>
    Public Shadows Property ColorRafterUnSelected As Color
        Get
            Return m_ColorRafterUnSelected
        End Get
        Set(value As Color)
            m_ColorRafterUnSelected = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Rafter points mark where a rafter crosses a rail, which is a possible roof hook position.
    ''' They have three states, unselected, selected and invisible, and each state has its own
    ''' colour.
    ''' </summary>
    <Browsable(True)>
    <Description("Farbe für Schnittpunkt zw. Sparren und Schiene -> möglicher Dachhakenpunkt (nicht selektiert)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "White")>
    Public Shadows Property ColorRafterPointUnSelected As Color
        Get
            Return m_ColorRafterPointUnSelected
        End Get
        Set(value As Color)
            m_ColorRafterPointUnSelected = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe für Schnittpunkt zw. Sparren und Schiene -> möglicher Dachhakenpunkt (selektiert)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "Black")>
    Public Shadows Property ColorRafterPointSelected As Color
        Get
            Return m_ColorRafterPointSelected
        End Get
        Set(value As Color)
            m_ColorRafterPointSelected = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <Description("Farbe für Schnittpunkt zw. Sparren und Schiene -> möglicher Dachhakenpunkt (unsichtbar)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "Gray")>
    Public Shadows Property ColorRafterPointInvisible As Color
        Get
            Return m_ColorRafterPointInvisible
        End Get
        Set(value As Color)
            m_ColorRafterPointInvisible = value
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' The roof beam selection colour is the last colour in this group and follows the same
    ''' store-then-Invalidate pattern as the rafter colours.
    ''' </summary>
    <Browsable(True)>
    <Description("Farbe für Pfetten (selektiert)")>
    <Category("Farben")>
    <DefaultValue(GetType(Color), "255; 227; 0")>
    Public Shadows Property ColorRoofbeamSelected As Color
        Get
            Return m_ColorRoofbeamSelected
        End Get
        Set(value As Color)
            m_ColorRoofbeamSelected = value
            Invalidate()
        End Set
    End Property

#End Region
End Class
