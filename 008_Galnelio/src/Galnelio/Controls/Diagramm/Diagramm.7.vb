' Exposes the designer-visible settings for the fourth and fifth data series of the Diagramm user
' control. Nearly every property reads and writes one slot of a shared per-series store: index 3
' for series 4 and index 4 for series 5. Getters fall back to a fixed value when the store is
' Nothing, and setters hand the control, the store, the slot and the value to SetDiagrammValue.
' The constructor hooks the control's events, sets Initialisation and then assigns each writable
' property its DefaultValueAttribute value by reflection, so the stores are filled through these
' same setters. Datenreihe5Punkte is the exception: it keeps its own array and repaints directly.
Imports Galnelio.Practices
Imports System.ComponentModel
Imports Galnelio.Language
Imports Galnelio.Interface.Diagrammtypen
Imports System.Drawing.Drawing2D
Imports System.Reflection

Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage

#Region "Datenreihe 4"

    ''' <summary>
    ''' Slot 3 is series 4 in every shared store used in this region. When the store is Nothing the
    ''' getter returns 0, while the constructor's default pass writes 1 through the setter.
    ''' </summary>
    <Browsable(True)> <Description("Lienien Interval zu den Stuetzstellen Color")> <Category("Datenreihe 4")> <DefaultValue(GetType(Integer), "1")> Public Property Datenreihe4StuetzstellenLinienInterval() As Integer
        Get
            ' Only the store itself is tested for Nothing here. The element at slot 3 is converted
            ' without its own check.
            If Not m_StuetzstellenLinienInterval Is Nothing Then
                Return CType(m_StuetzstellenLinienInterval(3), Integer)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            SetDiagrammValue(Me, m_StuetzstellenLinienInterval, 3, System.Convert.ToInt32(value))
        End Set
    End Property

    ''' <summary>
    ''' The designer default is Dot, which the constructor writes at start-up. Solid is only the
    ''' fallback for a missing store.
    ''' </summary>
    <Browsable(True)> <Description("Gib den Typ fuer die Stuetzstellen an")> <Category("Datenreihe 4")> <DefaultValue(GetType(DashStyle), "Dot")> Public Property Datenreihe4StuetzstellenLinienBorderSytle() As DashStyle
        Get
            If Not m_StuetzstellenLinienBorderSytle Is Nothing Then
                Return CType(m_StuetzstellenLinienBorderSytle(3), DashStyle)
            End If
            Return DashStyle.Solid
        End Get
        Set(ByVal value As DashStyle)
            SetDiagrammValue(Me, m_StuetzstellenLinienBorderSytle, 3, value)
        End Set
    End Property

    ''' <summary>
    ''' The flag is stored as a boxed Boolean and converted back with CType. This differs from the
    ''' ZeichneNurMarker flag, which is stored as an Int32.
    ''' </summary>
    <Browsable(True)> <Description("Soll die Flaeche unterhalb der Linie gefuellt werden")> <Category("Datenreihe 4")> <DefaultValue(GetType(Boolean), "false")> Public Property Datenreihe4StuetzstellenFlaecheFuellen() As Boolean
        Get
            If Not m_FlaecheFuellen Is Nothing Then
                Return CType(m_FlaecheFuellen(3), Boolean)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            SetDiagrammValue(Me, m_FlaecheFuellen, 3, CType(value, Object))
        End Set
    End Property

    <Browsable(True)> <Description("Farbe der Flaeche unterhalb der Linie")> <Category("Datenreihe 4")> <DefaultValue(GetType(Color), "Black")> Public Property Datenreihe4StuetzstellenFlaecheFuellenFarbe() As Color
        Get
            ' The store and the slot are both checked. If either is Nothing, the Get ends without
            ' a Return and yields the default Color structure, which is Color.Empty rather than
            ' the Black declared as its default.
            If Not m_FlaecheFuellenFarbe Is Nothing Then
                If Not m_FlaecheFuellenFarbe(3) Is Nothing Then
                    Return CType(m_FlaecheFuellenFarbe(3), Color)
                End If
            End If
        End Get
        Set(ByVal value As Color)
            SetDiagrammValue(Me, m_FlaecheFuellenFarbe, 3, CType(value, Object))
        End Set
    End Property

    ''' <summary>
    ''' The default differs per series (4 here, 5 for series 5), so after construction each series
    ''' holds its own ZIndex value.
    ''' </summary>
    <Browsable(True)> <Description("Reihenfolge der Diagramme")> <Category("Datenreihe 4")> <DefaultValue(GetType(Integer), "4")> Public Property Datenreihe4ZIndex() As Integer
        Get
            If Not m_ZIndex Is Nothing Then
                Return CType(m_ZIndex(3), Integer)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            SetDiagrammValue(Me, m_ZIndex, 3, CType(value, Integer))
        End Set
    End Property


    ''' <summary>
    ''' The constructor writes 40 through the setter. The getter returns 0 only when the store has
    ''' not been created.
    ''' </summary>
    <Browsable(True)> <Description("Transparenz der Flaeche unterhalb der Linien")> <Category("Datenreihe 4")> <DefaultValue(GetType(Int32), "40")> Public Property Datenreihe4StuetzstellenFlaecheFuellenTransparenz() As Integer
        Get
            If Not m_FlaecheFuellenTransparenz Is Nothing Then
                Return CType(m_FlaecheFuellenTransparenz(3), Integer)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            SetDiagrammValue(Me, m_FlaecheFuellenTransparenz, 3, CType(value, Integer))
        End Set
    End Property

    <Browsable(True)> <Description("Zeichnet nur die Marker fuer zb Punktewolken auch das Interval und alle anderen Markereinstellungen werden uebernommen")> <Category("Datenreihe 4")> <DefaultValue(GetType(Boolean), "False")> Public Property Datenreihe4ZeichneNurMarker() As Boolean
        Get
            If Not m_ZeichneNurMarker Is Nothing Then
                Return CType(m_ZeichneNurMarker(3), Boolean)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' The Boolean is stored as an Int32 via CInt, so True is saved as -1 and False as 0.
            ' The getter's CType back to Boolean turns any nonzero value into True, e.g. -1 gives
            ' True.
            SetDiagrammValue(Me, m_ZeichneNurMarker, 3, CType(CInt(value), System.Int32))
        End Set
    End Property
#End Region


#Region "Datenreihe 5"

    ''' <summary>
    ''' Unlike the other series settings, the points live in a dedicated field rather than a shared
    ''' store. The property has no DefaultValueAttribute, so the constructor's reflection pass
    ''' leaves it untouched.
    ''' </summary>
    <Browsable(True)> <Description("Punkte der Datenreihe 5")> <Category("Datenreihe 5")> Public Property Datenreihe5Punkte() As PointF()
        Get
            Return m_Datenreihe5Punkte
        End Get
        Set(ByVal value As PointF())
            ' The caller's array is kept by reference, so changing its elements later does not
            ' trigger the Invalidate below. Only assigning a new array repaints.
            m_Datenreihe5Punkte = value
            ' Requests a repaint so that the new points are drawn.
            Me.Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Series colour is stored as an ARGB integer rather than a Color. Black, for example, is saved
    ''' as -16777216 (0xFF000000).
    ''' </summary>
    <Browsable(True)> <Description("Farbe der Datenreihe 5")> <Category("Datenreihe 5")> <DefaultValue(GetType(System.Drawing.Color), "Black")> Public Property Datenreihe5Farbe() As System.Drawing.Color
        Get
            If Not m_DatenpunktenreihenFarbe Is Nothing Then
                If Not m_DatenpunktenreihenFarbe(4) Is Nothing Then
                    ' Rebuilds the colour from the stored integer. The result has the same ARGB
                    ' value but is an unnamed colour, so it does not compare Equal to a named
                    ' colour such as Color.Black.
                    Return Color.FromArgb(CInt(m_DatenpunktenreihenFarbe(4)))
                End If
            End If
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' ToArgb packs alpha, red, green and blue into one Int32, which is the form the getter
            ' above expects in slot 4.
            SetDiagrammValue(Me, m_DatenpunktenreihenFarbe, 4, CType(value.ToArgb, Object))
        End Set
    End Property

    <Browsable(True)> <Description("Typ der Datenreihe 5")> <Category("Datenreihe 5")> <DefaultValue(GetType(DiagrammTypen), "Liniendiagramm")> Public Property Datenreihe5Typ() As DiagrammTypen
        Get
            If Not m_DatenpunktenreihenTyp Is Nothing Then
                Return CType(m_DatenpunktenreihenTyp(4), DiagrammTypen)
            End If
            ' Fallback for a store that does not exist yet. Once the store exists, the
            ' constructor's default pass has already written Liniendiagramm.
            Return Galnelio.Interface.Diagrammtypen.DiagrammTypen.Liniendiagramm
        End Get
        Set(ByVal value As DiagrammTypen)
            SetDiagrammValue(Me, m_DatenpunktenreihenTyp, 4, value)
        End Set
    End Property

    <Browsable(True)> <Description("Zu Welcher Y1-Achse gehört die Datenreihe 5")> <Category("Datenreihe 5")> <DefaultValue(GetType(ZuWelcherYAchse), "y1Achse")> Public Property Datenreihe5ZuWelcherYAchse() As ZuWelcherYAchse
        Get
            If Not m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then
                Return CType(m_DatenpunktenreihenZuWelcherYAchse(4), ZuWelcherYAchse)
            End If
            Return ZuWelcherYAchse.y1Achse
        End Get
        Set(ByVal value As ZuWelcherYAchse)
            SetDiagrammValue(Me, m_DatenpunktenreihenZuWelcherYAchse, 4, value)
        End Set
    End Property

    <Browsable(True)> <Description("Welchen Marker hat die Datenreihe")> <Category("Datenreihe 5")> <DefaultValue(GetType(enumMarker), "keine")> Public Property Datenreihe5Marker() As Galnelio.Interface.Diagrammtypen.enumMarker
        Get
            If Not m_Marker Is Nothing Then
                Return CType(m_Marker(4), enumMarker)
            End If
            Return enumMarker.Keine
        End Get
        Set(ByVal value As Galnelio.Interface.Diagrammtypen.enumMarker)
            SetDiagrammValue(Me, m_Marker, 4, value)
        End Set
    End Property

    ''' <summary>
    ''' Marker colour is stored as a boxed Color in slot 4, unlike the series colour, which uses an
    ''' ARGB integer. With no value present the getter yields Color.Empty.
    ''' </summary>
    <Browsable(True)> <Description("Welchen Marker hat die Datenreihe")> <Category("Datenreihe 5")> <DefaultValue(GetType(System.Drawing.Color), "Black")> Public Property Datenreihe5MarkerColor() As System.Drawing.Color
        Get
            If Not m_MarkerColor Is Nothing Then
                If Not m_MarkerColor(4) Is Nothing Then
                    Return CType(m_MarkerColor(4), Color)
                End If
            End If
        End Get
        Set(ByVal value As System.Drawing.Color)
            SetDiagrammValue(Me, m_MarkerColor, 4, CType(value, Object))
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when the store is missing. Otherwise the constructor's pass has written the
    ''' title "Datenreihe 5" into slot 4.
    ''' </summary>
    <Browsable(True)> <Description("Legende Title")> <Category("Datenreihe 5")> <DefaultValue(GetType(String), "Datenreihe 5")> Public Property Datenreihe5LegendTitle() As String
        Get
            If Not m_LegendTitle Is Nothing Then
                Return CType(m_LegendTitle(4), String)
            End If
            Return Nothing
        End Get
        Set(ByVal value As String)
            SetDiagrammValue(Me, m_LegendTitle, 4, CType(value, Object))
        End Set
    End Property

    <Browsable(True)> <Description("Lienien zu den Stuetzstellen")> <Category("Datenreihe 5")> <DefaultValue(GetType(Boolean), "false")> Public Property Datenreihe5StuetzstellenLinienVisible() As Boolean
        Get
            If Not m_StuetzstellenLinienVisible Is Nothing Then
                Return CType(m_StuetzstellenLinienVisible(4), Boolean)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            SetDiagrammValue(Me, m_StuetzstellenLinienVisible, 4, CType(value, Boolean))
        End Set
    End Property

    <Browsable(True)> <Description("Lienien zu den Stuetzstellen Color")> <Category("Datenreihe 5")> <DefaultValue(GetType(Color), "1")> Public Property Datenreihe5StuetzstellenLinienFarbe() As Color
        Get
            If Not m_StuetzstellenLinienColor Is Nothing Then
                If Not m_StuetzstellenLinienColor(4) Is Nothing Then
                    Return CType(m_StuetzstellenLinienColor(4), Color)
                End If
            End If
        End Get
        Set(ByVal value As Color)
            SetDiagrammValue(Me, m_StuetzstellenLinienColor, 4, CType(value, Object))
        End Set
    End Property

    <Browsable(True)> <Description("Lienienstärke zu den Stuetzstellen")> <Category("Datenreihe 5")> <DefaultValue(GetType(Integer), "1")> Public Property Datenreihe5StuetzstellenLinienWidth() As Integer
        Get
            If Not m_StuetzstellenLinienWidth Is Nothing Then
                Return CType(m_StuetzstellenLinienWidth(4), Integer)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            SetDiagrammValue(Me, m_StuetzstellenLinienWidth, 4, CType(value, Integer))
        End Set
    End Property

    ''' <summary>
    ''' Same slot-4 pattern as the series 4 interval. Here the value is passed straight through,
    ''' without the Convert.ToInt32 used for series 4.
    ''' </summary>
    <Browsable(True)> <Description("Lienien Interval zu den Stuetzstellen Color")> <Category("Datenreihe 5")> <DefaultValue(GetType(Integer), "1")> Public Property Datenreihe5StuetzstellenLinienInterval() As Integer
        Get
            If Not m_StuetzstellenLinienInterval Is Nothing Then
                Return CType(m_StuetzstellenLinienInterval(4), Integer)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            SetDiagrammValue(Me, m_StuetzstellenLinienInterval, 4, value)
        End Set
    End Property

    <Browsable(True)> <Description("Gib den Typ fuer die Stuetzstellen an")> <Category("Datenreihe 5")> <DefaultValue(GetType(DashStyle), "Dot")> Public Property Datenreihe5StuetzstellenLinienBorderSytle() As DashStyle
        Get
            If Not m_StuetzstellenLinienBorderSytle Is Nothing Then
                Return CType(m_StuetzstellenLinienBorderSytle(4), DashStyle)
            End If
            Return DashStyle.Solid
        End Get
        Set(ByVal value As DashStyle)
            SetDiagrammValue(Me, m_StuetzstellenLinienBorderSytle, 4, value)
        End Set
    End Property

    <Browsable(True)> <Description("Soll die Flaeche unterhalb der Linie gefuellt werden")> <Category("Datenreihe 5")> <DefaultValue(GetType(Boolean), "false")> Public Property Datenreihe5StuetzstellenFlaecheFuellen() As Boolean
        Get
            If Not m_FlaecheFuellen Is Nothing Then
                Return CType(m_FlaecheFuellen(4), Boolean)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Series 5 passes the flag as a Boolean. It ends up stored the same way as the series
            ' 4 flag, which is boxed explicitly as Object.
            SetDiagrammValue(Me, m_FlaecheFuellen, 4, CType(value, Boolean))
        End Set
    End Property

    <Browsable(True)> <Description("Farbe der Flaeche unterhalb der Linie")> <Category("Datenreihe 5")> <DefaultValue(GetType(Color), "Black")> Public Property Datenreihe5StuetzstellenFlaecheFuellenFarbe() As Color
        Get
            If Not m_FlaecheFuellenFarbe Is Nothing Then
                If Not m_FlaecheFuellenFarbe(4) Is Nothing Then
                    Return CType(m_FlaecheFuellenFarbe(4), Color)
                End If
            End If
        End Get
        Set(ByVal value As Color)
            SetDiagrammValue(Me, m_FlaecheFuellenFarbe, 4, CType(value, Object))
        End Set
    End Property

    <Browsable(True)> <Description("Reihenfolge der Diagramme")> <Category("Datenreihe 5")> <DefaultValue(GetType(Integer), "5")> Public Property Datenreihe5ZIndex() As Integer
        Get
            If Not m_ZIndex Is Nothing Then
                Return CType(m_ZIndex(4), Integer)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            SetDiagrammValue(Me, m_ZIndex, 4, CType(value, Integer))
        End Set
    End Property


    <Browsable(True)> <Description("Transparenz der Flaeche unterhalb der Linien")> <Category("Datenreihe 5")> <DefaultValue(GetType(Int32), "40")> Public Property Datenreihe5StuetzstellenFlaecheFuellenTransparenz() As Integer
        Get
            If Not m_FlaecheFuellenTransparenz Is Nothing Then
                Return CType(m_FlaecheFuellenTransparenz(4), Integer)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            SetDiagrammValue(Me, m_FlaecheFuellenTransparenz, 4, CType(value, Integer))
        End Set
    End Property

    <Browsable(True)> <Description("Zeichnet nur die Marker fuer zb Punktewolken auch das Interval und alle anderen Markereinstellungen werden uebernommen")> <Category("Datenreihe 5")> <DefaultValue(GetType(Boolean), "False")> Public Property Datenreihe5ZeichneNurMarker() As Boolean
        Get
            If Not m_ZeichneNurMarker Is Nothing Then
                Return CType(m_ZeichneNurMarker(4), Boolean)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' As with series 4, True is stored as -1 and False as 0 in slot 4.
            SetDiagrammValue(Me, m_ZeichneNurMarker, 4, CType(CInt(value), System.Int32))
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds the designer components, hooks the handlers and then applies every declared default,
    ''' so a new control starts with the attribute values rather than the getters' fallbacks.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        AddHandler Me.SizeChanged, AddressOf Diagramm_SizeChanged
        ' The instance subscribes to its own mouse, keyboard, parent and size events instead of
        ' overriding the On* methods.
        AddHandler Me.MouseDoubleClick, AddressOf Diagramm_MouseDoubleClick
        AddHandler Me.ParentChanged, AddressOf Diagramm_ParentChanged
        AddHandler Me.KeyDown, AddressOf Diagramm_KeyDown
        AddHandler Me.MouseDown, AddressOf Diagramm_MouseDown
        ' Hooks the control's own Disposed event to UserControlDisposed.
        AddHandler Me.Disposed, AddressOf UserControlDisposed

        ' Set before the default-value pass, and this constructor does not reset it to False.
        Initialisation = True

        If TypeOf Me Is IControlMultiLanguage Then
            setMultilingual()
        End If
        Dim ControlProp As PropertyInfo
        ' Visits every public property found by reflection. GetProperties does not guarantee an
        ' order, so no setter should rely on another default having been applied first.
        For Each ControlProp In Me.GetType.GetProperties
            ' Reads the attributes through the component model, looked up by the reflected
            ' property's name. This happens for every property, including read-only ones that are
            ' skipped just below.
            Dim att As AttributeCollection = TypeDescriptor.GetProperties(Me)(ControlProp.Name).Attributes
            If ControlProp.CanWrite Then
                ' TryCast yields Nothing when the property declares no DefaultValueAttribute. Such
                ' properties, e.g. Datenreihe5Punkte, keep their current value.
                Dim da As DefaultValueAttribute = TryCast(att(GetType(System.ComponentModel.DefaultValueAttribute)), System.ComponentModel.DefaultValueAttribute)

                If Not da Is Nothing Then
                    ' The (Type, String) form of the attribute has already converted the text to
                    ' the property type. For example, Datenreihe5ZIndex receives the Integer 5,
                    ' which its setter stores via SetDiagrammValue(Me, m_ZIndex, 4, 5).
                    ControlProp.SetValue(Me, da.Value, Nothing)
                End If
            End If
        Next
    End Sub

    Private Sub setMultilingual()

    End Sub

End Class
End Namespace
