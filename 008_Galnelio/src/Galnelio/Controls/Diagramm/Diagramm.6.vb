' Exposes the per-series settings of the chart control as designer-visible properties: the last
' few settings of series 2, the settings of series 3 and 4, and the marker interval of series 5.
' Each setting is held in a shared per-setting array indexed by series number minus one. Every
' getter reads one slot of that array, and every setter hands the same slot index and the new
' value to a matching Override method of the class. Getters fall back to a value when the array
' has not been created yet. The point-array setters in this file are the exception: they store
' their value in their own field and call draw directly.
Imports System.ComponentModel
Imports System.Math
Imports Galnelio.Language

Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage


#Region "Datenreihe 2"


    ''' <summary>
    ''' Browsable shows the property in the designer's property grid, and Category groups it under
    ''' its series. The designer compares the value with DefaultValue to decide whether to write it
    ''' into generated code. The ZIndex default equals the series number: 2 here and 3 for series 3.
    ''' </summary>
    <Browsable(True), _
    Description("Reihenfolge der Diagramme"), _
    Category("Datenreihe 2"), _
    DefaultValue(GetType(Integer), "2")> _
    Public Property Datenreihe2ZIndex() As Integer
        Get
            ' If the shared array has not been created, Return Nothing in an Integer property
            ' yields 0, not the declared default of 2.
            If m_ZIndex Is Nothing Then Return Nothing
            ' Series 2 is read from slot 1 because every per-series array is zero-based, so series
            ' n sits at index n - 1.
            Return CType(m_ZIndex(1), Integer)
        End Get
        Set(value As Integer)
            ' The write goes through OverrideZIndex with the same slot 1 the getter reads, so both
            ' accessors stay paired on one array element.
            Me.OverrideZIndex(1, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Transparenz der Flaeche unterhalb der Linien"), _
    Category("Datenreihe 2"), _
    DefaultValue(GetType(Integer), "40")> _
    Public Property Datenreihe2StuetzstellenFlaecheFuellenTransparenz() As Integer
        Get
            ' With no array, the getter returns 0 rather than the designer default of 40, because
            ' Nothing converts to 0 for Integer.
            If m_FlaecheFuellenTransparenz Is Nothing Then Return Nothing
            Return CType(m_FlaecheFuellenTransparenz(1), Integer)
        End Get
        Set(value As Integer)
            Me.OverrideFlaecheFuellenTransparenz(1, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Zeichnet nur die Marker fuer zb Punktewolken auch das Interval und alle anderen Markereinstellungen werden uebernommen"), _
    Category("Datenreihe 2"), _
    DefaultValue(GetType(Boolean), "False")> _
    Public Property Datenreihe2ZeichneNurMarker() As Boolean
        Get
            ' With no array, Nothing converts to False, which happens to match the declared
            ' default.
            If m_ZeichneNurMarker Is Nothing Then Return Nothing
            Return CType(m_ZeichneNurMarker(1), Boolean)
        End Get
        Set(value As Boolean)
            Me.OverrideZeichneNurMarker(1, value)
        End Set
    End Property

#End Region

#Region "Datenreihe 3"


    ''' <summary>
    ''' There is no DefaultValue attribute on this property, unlike the per-slot settings around it.
    ''' </summary>
    <Browsable(True), _
    Description("Punkte der Datenreihe 3"), _
    Category("Datenreihe 3")> _
    Public Property Datenreihe3Punkte() As PointF()
        Get
            ' Returns the stored array reference itself. A caller that changes its elements alters
            ' the series without triggering draw.
            Return m_Datenreihe3Punkte
        End Get
        Set(ByVal value As PointF())
            ' The points go into their own field instead of a shared slot array, and the value is
            ' stored exactly as given, including Nothing.
            m_Datenreihe3Punkte = value
            ' Repaints right away so the new points show without any further call.
            Me.draw()
        End Set
    End Property


    <Browsable(True), _
    DefaultValue(GetType(Color), "Black"), _
    Category("Datenreihe 3"), _
    Description("Farbe der Datenreihe 3")> Public Property Datenreihe3Farbe() As Color
        Get
            ' With no array, Nothing in a Color property becomes Color.Empty, which is not the
            ' designer default Black.
            If m_DatenpunktenreihenFarbe Is Nothing Then Return Nothing
            ' The slot is read into an Object first so that an unset element can be caught before
            ' the cast. Series 3 is slot 2.
            Dim tmpColor As Object = m_DatenpunktenreihenFarbe(2)
            If tmpColor Is Nothing Then Return Nothing
            Return CType(tmpColor, Color)
        End Get
        Set(ByVal value As Color)
            ' The colour is passed on as its packed ARGB Integer from ToArgb. The marker, line and
            ' fill colour setters below pass the Color itself.
            Me.OverrideDatenreiheFarbe(2, value.ToArgb)
        End Set
    End Property


    <Browsable(True), _
    Description("Typ der Datenreihe 3"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(DiagrammTypen), "Liniendiagramm")> _
    Public Property Datenreihe3Typ() As DiagrammTypen
        Get
            ' Unlike the Integer and Color getters, the missing-array case here returns
            ' Liniendiagramm explicitly. The fallback therefore matches the DefaultValue instead
            ' of dropping to the enum's zero value.
            If m_DatenpunktenreihenTyp Is Nothing Then Return DiagrammTypen.Liniendiagramm
            Return CType(m_DatenpunktenreihenTyp(2), DiagrammTypen)
        End Get
        Set(ByVal value As DiagrammTypen)
            Me.OverrideDatenreiheTyp(2, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Zu Welcher Y1-Achse gehört die Datenreihe 3"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(ZuWelcherYAchse), "y1Achse")> _
    Public Property Datenreihe3ZuWelcherYAchse() As ZuWelcherYAchse
        Get
            ' Missing array falls back explicitly to y1Achse, which is also the designer default.
            If m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Return ZuWelcherYAchse.y1Achse
            Return CType(m_DatenpunktenreihenZuWelcherYAchse(2), ZuWelcherYAchse)
        End Get
        Set(ByVal value As ZuWelcherYAchse)
            Me.OverrideDatenreiheZuWelcherYAchse(2, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Welchen Marker hat die Datenreihe"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(enumMarker), "keine")> _
    Public Property Datenreihe3Marker() As enumMarker
        Get
            ' Missing array falls back explicitly to Keine, so a series without configured markers
            ' reports none.
            If m_Marker Is Nothing Then Return enumMarker.Keine
            Return CType(m_Marker(2), enumMarker)
        End Get
        Set(ByVal value As enumMarker)
            Me.OverrideMarker(2, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Welchen Marker hat die Datenreihe"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Color), "Black")> _
    Public Property Datenreihe3MarkerColor() As Color
        Get
            If m_MarkerColor Is Nothing Then Return Nothing
            ' Uses the same two-step null check as the series colour, but it reads the marker
            ' colour array at slot 2.
            Dim tmpColor As Object = m_MarkerColor(2)
            If tmpColor Is Nothing Then Return Nothing
            Return CType(tmpColor, Color)
        End Get
        Set(ByVal value As Color)
            Me.OverrideMarkerColor(2, value)
        End Set
    End Property

#Region "Marker"
    'configures the Diagramm Marker 
    <Browsable(True), _
    Description("Im welchen Intervall soll der Marker gezeichnet werden"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Integer), "1")> _
    Public Property Datenreihe3MarkerInterval() As Integer
        Get
            ' With no array, the getter yields 0 instead of the default interval of 1.
            If m_MarkerInterval Is Nothing Then Return Nothing
            Return CType(m_MarkerInterval(2), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideMarkerInterval(2, value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' It sits in the series 3 block, but its Category and slot 3 make it the series 4 marker
    ''' interval in both the property grid and the stored data.
    ''' </summary>
    <Browsable(True), _
    Description("Im welchen Intervall soll der Marker gezeichnet werden"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(Integer), "1")> _
    Public Property Datenreihe4MarkerInterval() As Integer
        Get
            If m_MarkerInterval Is Nothing Then Return Nothing
            Return CType(m_MarkerInterval(3), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideMarkerInterval(3, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Legende Title"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(String), "Datenreihe 3")> _
    Public Property Datenreihe3LegendTitle() As String
        Get
            ' Nothing here is a real null String. An unset title therefore reads as Nothing, not
            ' as the default text "Datenreihe 3".
            If m_LegendTitle Is Nothing Then Return Nothing
            Return CType(m_LegendTitle(2), String)
        End Get
        Set(ByVal value As String)
            Me.OverrideDatenreiheLegendTitle(2, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Lienien zu den Stuetzstellen"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Boolean), "false")> _
    Public Property Datenreihe3StuetzstellenLinienVisible() As Boolean
        Get
            ' Shares m_StuetzstellenLinienVisible with the other series; slot 2 belongs to series
            ' 3.
            If m_StuetzstellenLinienVisible Is Nothing Then Return Nothing
            Return CType(m_StuetzstellenLinienVisible(2), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.OverrideStuetzstellenLinienVisible(2, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Lienien zu den Stuetzstellen Color"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Color), "1")> _
    Public Property Datenreihe3StuetzstellenLinienFarbe() As Color
        Get
            If m_StuetzstellenLinienColor Is Nothing Then Return Nothing
            ' Colour slots may hold Nothing, so the element is checked before the cast, the same
            ' as the series and marker colours.
            Dim tmpColor As Object = m_StuetzstellenLinienColor(2)
            If tmpColor Is Nothing Then Return Nothing
            Return CType(tmpColor, Color)
        End Get
        Set(ByVal value As Color)
            Me.OverrideStuetzstellenLinienColor(2, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Lienienstärke zu den Stuetzstellen"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Integer), "1")> _
    Public Property Datenreihe3StuetzstellenLinienWidth() As Integer
        Get
            ' A missing width array yields 0, not the default width of 1.
            If m_StuetzstellenLinienWidth Is Nothing Then Return Nothing
            Return CType(m_StuetzstellenLinienWidth(2), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideStuetzstellenLinienWidth(2, value)
        End Set
    End Property

    'Gestrichelt, gepunktet etc
    <Browsable(True), _
    Description("Lienien Interval zu den Stuetzstellen Color"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Integer), "1")> _
    Public Property Datenreihe3StuetzstellenLinienInterval() As Integer
        Get
            ' A missing array yields 0 here as well, while the designer default is 1.
            If m_StuetzstellenLinienInterval Is Nothing Then Return Nothing
            Return CType(m_StuetzstellenLinienInterval(2), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideStuetzstellenLinienInterval(2, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Gib den Typ fuer die Stuetzstellen an"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Drawing2D.DashStyle), "Dot")> _
    Public Property Datenreihe3StuetzstellenLinienBorderSytle() As Drawing2D.DashStyle
        Get
            ' Nothing in a DashStyle property is the enum's zero value, Solid, not the declared
            ' default Dot.
            If m_StuetzstellenLinienBorderSytle Is Nothing Then Return Nothing
            Return CType(m_StuetzstellenLinienBorderSytle(2), Drawing2D.DashStyle)
        End Get
        Set(ByVal value As Drawing2D.DashStyle)
            Me.OverrideStuetzstellenLinienBorderSytle(2, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Soll die Flaeche unterhalb der Linie gefuellt werden"), _
     Category("Datenreihe 3"), _
    DefaultValue(GetType(Boolean), "false")> _
    Public Property Datenreihe3StuetzstellenFlaecheFuellen() As Boolean
        Get
            ' Boolean fallback is False, matching the declared default, so an unset fill reads as
            ' off.
            If m_FlaecheFuellen Is Nothing Then Return Nothing
            Return CType(m_FlaecheFuellen(2), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.OverrideFlaecheFuellen(2, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Farbe der Flaeche unterhalb der Linie"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Color), "Black")> _
    Public Property Datenreihe3StuetzstellenFlaecheFuellenFarbe() As Color
        Get
            If m_FlaecheFuellenFarbe Is Nothing Then Return Nothing
            ' The fill colour uses its own array, separate from the series colour, so filling and
            ' line can differ in colour.
            Dim tmpColor As Object = m_FlaecheFuellenFarbe(2)
            If tmpColor Is Nothing Then Return Nothing
            Return CType(tmpColor, Color)
        End Get
        Set(ByVal value As Color)
            Me.OverrideFlaecheFuellenFarbe(2, value)
        End Set
    End Property

    ''' <summary>
    ''' Slot 2 of the same ZIndex array that series 2 reads at slot 1; its default of 3 follows the
    ''' series number.
    ''' </summary>
    <Browsable(True), _
    Description("Reihenfolge der Diagramme"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Integer), "3")> _
    Public Property Datenreihe3ZIndex() As Integer
        Get
            If m_ZIndex Is Nothing Then Return Nothing
            Return CType(m_ZIndex(2), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideZIndex(2, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Transparenz der Flaeche unterhalb der Linien"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Integer), "40")> _
    Public Property Datenreihe3StuetzstellenFlaecheFuellenTransparenz() As Integer
        Get
            ' Slot 2 of the transparency array; the fallback is 0 instead of 40 when no array
            ' exists.
            If m_FlaecheFuellenTransparenz Is Nothing Then Return Nothing
            Return CType(m_FlaecheFuellenTransparenz(2), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideFlaecheFuellenTransparenz(2, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Zeichnet nur die Marker fuer zb Punktewolken auch das Interval und alle anderen Markereinstellungen werden uebernommen"), _
    Category("Datenreihe 3"), _
    DefaultValue(GetType(Boolean), "False")> _
    Public Property Datenreihe3ZeichneNurMarker() As Boolean
        Get
            ' Slot 2 of the array that series 2 reads at slot 1; a missing array reads as False.
            If m_ZeichneNurMarker Is Nothing Then Return Nothing
            Return CType(m_ZeichneNurMarker(2), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.OverrideZeichneNurMarker(2, value)
        End Set
    End Property

#End Region

#Region "Datenreihe 4"

    ''' <summary>
    ''' Same pattern as the series 3 points, backed by its own field and repainting on every
    ''' assignment.
    ''' </summary>
    <Browsable(True), _
    Description("Punkte der Datenreihe 4"), _
    Category("Datenreihe 4")> _
    Public Property Datenreihe4Punkte() As PointF()
        Get
            ' Returns the live array, so element edits bypass the draw call in the setter.
            Return m_Datenreihe4Punkte
        End Get
        Set(ByVal value As PointF())
            ' Stores the reference directly; no copy is made and Nothing is accepted.
            m_Datenreihe4Punkte = value
            Me.draw()
        End Set
    End Property


    <Browsable(True), _
    DefaultValue(GetType(Color), "Black"), _
    Category("Datenreihe 4"), _
    Description("Farbe der Datenreihe 4")> Public Property Datenreihe4Farbe() As Color
        Get
            ' Slot 3 holds series 4; the element is checked for Nothing before it is cast to
            ' Color.
            If m_DatenpunktenreihenFarbe Is Nothing Then Return Nothing
            Dim tmpColor As Object = m_DatenpunktenreihenFarbe(3)
            If tmpColor Is Nothing Then Return Nothing
            Return CType(tmpColor, Color)
        End Get
        Set(ByVal value As Color)
            ' Like series 3, the colour goes to OverrideDatenreiheFarbe as an ARGB Integer.
            Me.OverrideDatenreiheFarbe(3, value.ToArgb)
        End Set
    End Property



    <Browsable(True), _
    Description("Typ der Datenreihe 4"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(DiagrammTypen), "Liniendiagramm")> _
    Public Property Datenreihe4Typ() As DiagrammTypen
        Get
            ' Explicit fallback to Liniendiagramm keeps the getter in line with its DefaultValue
            ' when no type array exists.
            If m_DatenpunktenreihenTyp Is Nothing Then Return DiagrammTypen.Liniendiagramm
            Return CType(m_DatenpunktenreihenTyp(3), DiagrammTypen)
        End Get
        Set(ByVal value As DiagrammTypen)
            Me.OverrideDatenreiheTyp(3, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Zu Welcher Y1-Achse gehört die Datenreihe 4"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(ZuWelcherYAchse), "y1Achse")> _
    Public Property Datenreihe4ZuWelcherYAchse() As ZuWelcherYAchse
        Get
            ' Falls back to y1Achse when no axis array exists; otherwise reads slot 3.
            If m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Return ZuWelcherYAchse.y1Achse
            Return CType(m_DatenpunktenreihenZuWelcherYAchse(3), ZuWelcherYAchse)
        End Get
        Set(ByVal value As ZuWelcherYAchse)
            Me.OverrideDatenreiheZuWelcherYAchse(3, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Welchen Marker hat die Datenreihe"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(enumMarker), "keine")> _
    Public Property Datenreihe4Marker() As enumMarker
        Get
            ' Falls back to Keine when no marker array exists; otherwise reads slot 3.
            If m_Marker Is Nothing Then Return enumMarker.Keine
            Return CType(m_Marker(3), enumMarker)
        End Get
        Set(ByVal value As enumMarker)
            Me.OverrideMarker(3, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Welchen Marker hat die Datenreihe"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(Color), "Black")> _
    Public Property Datenreihe4MarkerColor() As Color
        Get
            If m_MarkerColor Is Nothing Then Return Nothing
            ' Marker colour slot 3; an unset element returns Color.Empty through Return Nothing.
            Dim tmpColor As Object = m_MarkerColor(3)
            If tmpColor Is Nothing Then Return Nothing
            Return CType(tmpColor, Color)
        End Get
        Set(ByVal value As Color)
            Me.OverrideMarkerColor(3, value)
        End Set
    End Property

    ''' <summary>
    ''' Declared in the series 4 block, but its Category and slot 4 make it the series 5 marker
    ''' interval.
    ''' </summary>
    <Browsable(True), _
    Description("Im welchen Intervall soll der Marker gezeichnet werden"), _
    Category("Datenreihe 5"), _
    DefaultValue(GetType(Integer), "1")> _
    Public Property Datenreihe5MarkerInterval() As Integer
        Get
            If m_MarkerInterval Is Nothing Then Return Nothing
            ' Series 5 maps to index 4, following the same n - 1 rule as every other slot.
            Return CType(m_MarkerInterval(4), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideMarkerInterval(4, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Legende Title"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(String), "Datenreihe 4")> _
    Public Property Datenreihe4LegendTitle() As String
        Get
            ' An unset title reads as a null String, not as the default text "Datenreihe 4".
            If m_LegendTitle Is Nothing Then Return Nothing
            Return CType(m_LegendTitle(3), String)
        End Get
        Set(ByVal value As String)
            Me.OverrideDatenreiheLegendTitle(3, value)
        End Set
    End Property


    <Browsable(True), _
    Description("Lienien zu den Stuetzstellen"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(Boolean), "false")> _
    Public Property Datenreihe4StuetzstellenLinienVisible() As Boolean
        Get
            ' Slot 3 of the shared visibility array; a missing array reads as False.
            If m_StuetzstellenLinienVisible Is Nothing Then Return Nothing
            Return CType(m_StuetzstellenLinienVisible(3), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.OverrideStuetzstellenLinienVisible(3, value)
        End Set
    End Property

    <Browsable(True), _
    Description("Lienien zu den Stuetzstellen Color"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(Color), "1")> _
    Public Property Datenreihe4StuetzstellenLinienFarbe() As Color
        Get
            ' Checks both the array and the slot for Nothing before it casts to Color.
            If m_StuetzstellenLinienColor Is Nothing Then Return Nothing
            Dim tmpColor As Object = m_StuetzstellenLinienColor(3)
            If tmpColor Is Nothing Then Return Nothing
            Return CType(tmpColor, Color)
        End Get
        Set(ByVal value As Color)
            Me.OverrideStuetzstellenLinienColor(3, value)
        End Set
    End Property


    ''' <summary>
    ''' Despite the 43 in its name, this property reads and writes slot 3, the series 4 line width,
    ''' and is listed under Datenreihe 4.
    ''' </summary>
    <Browsable(True), _
    Description("Lienienstärke zu den Stuetzstellen"), _
    Category("Datenreihe 4"), _
    DefaultValue(GetType(Integer), "1")> _
    Public Property Datenreihe43StuetzstellenLinienWidth() As Integer
        Get
            ' A missing width array yields 0 rather than the declared default of 1.
            If m_StuetzstellenLinienWidth Is Nothing Then Return Nothing
            Return CType(m_StuetzstellenLinienWidth(3), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.OverrideStuetzstellenLinienWidth(3, value)
        End Set
    End Property

#End Region

End Class
End Namespace
