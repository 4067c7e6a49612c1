' Exposes the settings of the first two data series of the Diagramm control as properties that the
' Windows Forms designer shows under the categories "Datenreihe 1" and "Datenreihe 2". Each
' property reads and writes one slot of a shared keyed table field: key 0 is series 1 and key 1 is
' series 2, so the two series sit side by side in the same tables. A getter whose table field is
' Nothing returns Nothing, which Visual Basic turns into the default of the property type. Only
' the marker colour and marker interval setters create their table on first write; every other
' setter writes into a table that must already exist. Series 2 also owns its point array, and
' assigning that array calls berechneBenoetigtenPlatz.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Galnelio.Controls.Diagramm

Namespace Galnelio.Controls.Diagramm
    Partial Public Class Diagramm
        Inherits System.Windows.Forms.UserControl
        Implements Language.IControlMultiLanguage

#Region "Felder"
#End Region

#Region "Datenreihe 1"
#Region "Datenreihe 1"

#Region "1. DatenreiheFarbe"
        ''' <summary>Farbe der Datenreihe 1</summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Farbe der Datenreihe 1")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1Farbe() As Color
            Get
                ' Nothing returned from a Color property becomes the default Color structure,
                ' Color.Empty, so a missing colour table reads as an empty colour.
                If m_DatenpunktenreihenFarbe Is Nothing Then Return Nothing
                ' Key 0 is series 1 in every per-series table used here; the Datenreihe2
                ' properties use key 1, so the key is always the series number minus one.
                Dim col As Object = m_DatenpunktenreihenFarbe.Item(0)
                If col Is Nothing Then Return Nothing
                ' The setter below stores the colour as an ARGB Integer, so a stored Integer is
                ' turned back into a Color here. For example, Color.Red is stored as -65536, and
                ' FromArgb(-65536) returns the same channels. The result is an unnamed colour, so
                ' an = comparison with Color.Red gives False even though the channels match.
                If TypeOf col Is Integer Then Return Color.FromArgb(CInt(col))
                ' An entry that is not an Integer is returned as an Object and converted to Color
                ' at run time; an entry of any type other than Color would raise an
                ' InvalidCastException here.
                Return col
            End Get
            Set(value As Color)
                ' Stores the ARGB Integer rather than the Color structure, which is why the getter
                ' checks for Integer. The table has to exist already, because this setter does not
                ' create it.
                Me.m_DatenpunktenreihenFarbe.Item(0) = value.ToArgb()
            End Set
        End Property
#End Region

#Region "2. DatenreiheTyp"
        ''' <summary>Typ der Datenreihe 1</summary>
        <DefaultValue(GetType(DiagrammTypen), "Liniendiagramm")>
        <Browsable(True)>
        <Description("Typ der Datenreihe 1")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1Typ() As DiagrammTypen
            Get
                ' For an enum property, Nothing becomes the member whose value is zero.
                If m_DatenpunktenreihenTyp Is Nothing Then Return Nothing
                Return m_DatenpunktenreihenTyp.Item(0)
            End Get
            Set(value As DiagrammTypen)
                ' Any DiagrammTypen value is accepted without a check, including a numeric value
                ' that matches no named member.
                Me.m_DatenpunktenreihenTyp.Item(0) = value
            End Set
        End Property
#End Region

#Region "2a. DatenreiheZuWelcherYAchse"

        ''' <summary>Zu welcher Y-Achse gehört die Datenreihe 1</summary>
        <DefaultValue(GetType(ZuWelcherYAchse), "y1Achse")>
        <Browsable(True)>
        <Description("Zu Welcher Y1-Achse gehört die Datenreihe 1")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1ZuWelcherYAchse As ZuWelcherYAchse
            Get
                ' A missing table again gives the zero member, here of ZuWelcherYAchse.
                If m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Return Nothing
                Return m_DatenpunktenreihenZuWelcherYAchse.Item(0)
            End Get
            Set(value As ZuWelcherYAchse)
                ' The axis choice only lives in slot 0 of the table; a reader has to use the same
                ' key to pick it up.
                Me.m_DatenpunktenreihenZuWelcherYAchse.Item(0) = value
            End Set
        End Property
#End Region


#Region "3. DatenreiheMarker"

        ''' <summary>Marker der Datenreihe 1</summary>
        <DefaultValue(GetType(enumMarker), "keine")>
        <Browsable(True)>
        <Description("Welchen Marker hat die Datenreihe")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1Marker() As enumMarker
            Get
                ' A missing marker table reads as the zero member of enumMarker.
                If m_Marker Is Nothing Then Return Nothing
                Return m_Marker.Item(0)
            End Get
            Set(value As enumMarker)
                ' Like most setters in this file, this one requires the marker table to exist
                ' already.
                Me.m_Marker.Item(0) = value
            End Set
        End Property
#End Region

#Region "3a. Datenreihe 1Markerfarbe"

        ''' <summary>
        ''' The marker colour is kept as a Color structure, not as an ARGB Integer as the series
        ''' colour is, so the getter casts it directly without checking for Integer.
        ''' </summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Welchen Marker hat die Datenreihe")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1MarkerColor As Color
            Get
                ' The setter below may not have run yet, because this table is created only on
                ' first write.
                If m_MarkerColor Is Nothing Then Return Nothing
                ' A Hashtable returns Nothing for a key that was never set, so an unset marker
                ' colour for series 1 reaches the next check and becomes Color.Empty.
                Dim lVal As Object = m_MarkerColor.Item(0)
                If lVal Is Nothing Then Return Nothing
                ' CType unboxes the entry to Color. An Integer in this slot would make the cast
                ' fail, so only Color values belong in this table.
                Return CType(lVal, Color)
            End Get
            Set(value As Color)
                ' The table is created on the first write, so the marker colour can be set before
                ' any other code has built this table.
                If m_MarkerColor Is Nothing Then _
                  m_MarkerColor = New Hashtable
                ' Keys 0 and 1 share one table, so creating it here for series 1 also gives series
                ' 2 a table to write into.
                m_MarkerColor.Item(0) = value
            End Set
        End Property
#End Region

#Region "3a. Datenreihe 1Markerinterval"

        ''' <summary>
        ''' The designer treats an interval of 1 as unchanged and therefore does not serialize it.
        ''' </summary>
        <DefaultValue(GetType(Integer), "1")>
        <Browsable(True)>
        <Description("Im welchen Intervall soll der Marker gezeichnet werden")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1MarkerInterval As Integer
            Get
                ' A missing table gives Nothing, which becomes 0 for an Integer property.
                If m_MarkerInterval Is Nothing Then Return Nothing
                Return m_MarkerInterval.Item(0)
            End Get
            Set(value As Integer)
                ' Same on-demand creation as the marker colour table.
                If m_MarkerInterval Is Nothing Then _
                  m_MarkerInterval = New Hashtable
                ' No range check is made, so 0 or a negative interval is stored exactly as given.
                m_MarkerInterval.Item(0) = value
            End Set
        End Property
#End Region

#Region "4. DatenreiheLegendTitle"

        ''' <summary>Legendentitel der Datenreihe 1</summary>
        <DefaultValue(GetType(String), "Datenreihe 1")>
        <Browsable(True)>
        <Description("Legende Title")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1LegendTitle() As String
            Get
                ' For a String property Nothing stays a null reference, so callers of this getter
                ' have to handle Nothing.
                If m_LegendTitle Is Nothing Then Return Nothing
                Return m_LegendTitle.Item(0)
            End Get
            Set(value As String)
                ' Any string is stored, including Nothing and the empty string.
                Me.m_LegendTitle.Item(0) = value
            End Set
        End Property
#End Region

#Region "5. Datenreihe 1 X Stuetzstellen Sichtbar"

        ''' <summary>Gib an ob die Stuetzstellen miteinander verbunden werden sollen. </summary>
        <DefaultValue(GetType(Boolean), "false")>
        <Browsable(True)>
        <Description("Lienien zu den Stuetzstellen")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenLinienVisible() As Boolean
            Get
                ' A missing table reads as False here.
                If m_StuetzstellenLinienVisible Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienVisible.Item(0)
            End Get
            Set(value As Boolean)
                ' The flag is stored boxed in slot 0; unlike the marker properties, the table is
                ' not created here.
                Me.m_StuetzstellenLinienVisible.Item(0) = value
            End Set

        End Property


#End Region

#Region "6. Datenreihe 1 X StuetzstellenLinienFarbe"

        ''' <summary>Farbe der Lienien zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Lienien zu den Stuetzstellen Color")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenLinienFarbe() As Color
            Get
                ' This line colour is stored as a Color structure, so neither direction involves
                ' an ARGB conversion, unlike the series colour.
                If m_StuetzstellenLinienColor Is Nothing Then Return Nothing
                Dim col As Object = m_StuetzstellenLinienColor.Item(0)
                If col Is Nothing Then Return Nothing
                ' The boxed entry is converted to Color on return; the setter only ever stores
                ' Color values in this slot.
                Return col
            End Get
            Set(value As Color)
                Me.m_StuetzstellenLinienColor.Item(0) = value
            End Set

        End Property
#End Region

#Region "7. Datenreihe 1 X StuetzstellenLinienWidth"

        ''' <summary>Lienienstärke zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Integer), "1")>
        <Browsable(True)>
        <Description("Lienienstärke zu den Stuetzstellen")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenLinienWidth() As Integer
            Get
                ' A missing width table reads as a width of 0.
                If m_StuetzstellenLinienWidth Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienWidth.Item(0)
            End Get
            Set(value As Integer)
                ' The width is stored unchecked, so 0 or a negative width reaches whatever draws
                ' with it.
                Me.m_StuetzstellenLinienWidth.Item(0) = value
            End Set

        End Property
#End Region

#Region "8. Datenreihe 1 X StuetzstellenLinienInterval"

        ''' <summary>Intervall der Lienien zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Integer), "1")>
        <Browsable(True)>
        <Description("Lienien Interval zu den Stuetzstellen Color")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenLinienInterval() As Integer
            Get
                ' Nothing becomes 0, the same fallback as the width.
                If m_StuetzstellenLinienInterval Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienInterval.Item(0)
            End Get
            Set(value As Integer)
                ' The interval is stored as given, with no lower bound.
                Me.m_StuetzstellenLinienInterval.Item(0) = value
            End Set

        End Property
#End Region

#Region "9. Datenreihe 1 X StuetzstellenLinienTyp"

        ''' <summary>Linientyp der Lienien zu den Stuetzstellen </summary>
        <DefaultValue(GetType(DashStyle), "Dot")>
        <Browsable(True)>
        <Description("Gib den Typ fuer die Stuetzstellen an")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenLinienBorderSytle() As DashStyle
            Get
                ' Nothing becomes DashStyle.Solid, the DashStyle member with value zero; the
                ' declared designer default is Dot.
                If m_StuetzstellenLinienBorderSytle Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienBorderSytle.Item(0)
            End Get
            Set(value As DashStyle)
                ' Any DashStyle value is written, including Custom, with no check.
                Me.m_StuetzstellenLinienBorderSytle.Item(0) = value
            End Set

        End Property
#End Region

#Region "10. Datenreihe 1 X StuetzstellenFlaecheFuellen"

        ''' <summary>Soll die Flaeche unterhalb der Linien gefuellt werden </summary>
        <DefaultValue(GetType(Boolean), "false")>
        <Browsable(True)>
        <Description("Soll die Flaeche unterhalb der Linie gefuellt werden")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenFlaecheFuellen() As Boolean
            Get
                ' A missing fill table reads as False, so no fill is reported.
                If m_FlaecheFuellen Is Nothing Then Return Nothing
                Return m_FlaecheFuellen.Item(0)
            End Get
            Set(value As Boolean)
                ' The setter does not create the fill table and so relies on it existing.
                Me.m_FlaecheFuellen.Item(0) = value
            End Set

        End Property
#End Region

#Region "11. Datenreihe 1 X StuetzstellenFlaecheFuellenFarbe"

        ''' <summary>Farbe der Flaeche unterhalb der Linienreichen zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Farbe der Flaeche unterhalb der Linie")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenFlaecheFuellenFarbe() As Color
            Get
                ' Same two-step Nothing check as the other colour getters: first the table, then
                ' the slot.
                If m_FlaecheFuellenFarbe Is Nothing Then Return Nothing
                Dim col As Object = m_FlaecheFuellenFarbe.Item(0)
                If col Is Nothing Then Return Nothing
                Return col
            End Get
            Set(value As Color)
                ' The fill colour is stored as a Color structure, so the getter needs no ARGB
                ' conversion.
                Me.m_FlaecheFuellenFarbe.Item(0) = value
            End Set

        End Property
#End Region

#Region "11a. Datenreihe 1 X ZIndex"

        ''' <summary>Reihenfolge</summary>
        <DefaultValue(GetType(Integer), "1")>
        <Browsable(True)>
        <Description("Reihenfolge der Diagramme")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1ZIndex() As Integer
            Get
                ' A missing table gives a z-index of 0.
                If m_ZIndex Is Nothing Then Return Nothing
                Return m_ZIndex.Item(0)
            End Get
            Set(value As Integer)
                ' The setter only stores the number; nothing is reordered when the value is
                ' assigned.
                Me.m_ZIndex.Item(0) = value
            End Set
        End Property
#End Region

#Region "11b. Datenreihe 1 X StuetzstellenFlaecheFuellenTransparenz"

        ''' <summary>Transparenz der Flaeche unterhalb der Linien</summary>
        <DefaultValue(GetType(Integer), "40")>
        <Browsable(True)>
        <Description("Transparenz der Flaeche unterhalb der Linien")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1StuetzstellenFlaecheFuellenTransparenz() As Integer
            Get
                ' A missing table gives 0 rather than the declared default of 40.
                If m_FlaecheFuellenTransparenz Is Nothing Then Return Nothing
                Return m_FlaecheFuellenTransparenz.Item(0)
            End Get
            Set(value As Integer)
                ' The transparency value is stored without being clamped to any range.
                Me.m_FlaecheFuellenTransparenz.Item(0) = value
            End Set
        End Property
#End Region

#Region "11c. Datenreihe 1 X ZeichneNurMarker"

        ''' <summary>Sollen nur die Marker gezeichnet werden </summary>
        <DefaultValue(GetType(Boolean), "False")>
        <Browsable(True)>
        <Description("Zeichnet nur die Marker fuer zb Punktewolken auch das Interval und alle anderen Markereinstellungen werden uebernommen")>
        <Category("Datenreihe 1")>
        Public Property Datenreihe1ZeichneNurMarker() As Boolean
            Get
                ' The stored Integer is converted back to Boolean on return: any non-zero value,
                ' such as the -1 written by the setter, reads as True, and 0 reads as False.
                If m_ZeichneNurMarker Is Nothing Then Return Nothing
                Return m_ZeichneNurMarker.Item(0)
            End Get
            Set(value As Boolean)
                ' In Visual Basic CInt(True) is -1 and CInt(False) is 0, so this table holds -1 or
                ' 0 instead of a Boolean, and the getter's conversion restores the flag.
                Me.m_ZeichneNurMarker.Item(0) = CInt(value)
            End Set
        End Property
#End Region

#End Region
#End Region

#Region "Datenreihe 2"
#Region "Datenreihe 2"

#Region "Datenreihe2Punkte"

        ''' <summary>Punkte der Datenreihe 2</summary>
        <Browsable(True)>
        <Description("Punkte der Datenreihe 2")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2Punkte() As PointF()
            Get
                ' Returns the stored array itself, so element changes a caller makes through it
                ' bypass the setter and do not trigger berechneBenoetigtenPlatz.
                Return m_Datenreihe2Punkte
            End Get
            Set(value As PointF())
                ' The caller's array is kept by reference, not copied, and Nothing is accepted as
                ' well.
                m_Datenreihe2Punkte = value
                ' Runs on every assignment, after the field has been updated, so
                ' berechneBenoetigtenPlatz works with the new points.
                berechneBenoetigtenPlatz()
            End Set
        End Property

#End Region

#Region "2a. DatenreiheFarbe"
        ''' <summary>Farbe der Datenreihe 2</summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Farbe der Datenreihe 2")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2Farbe() As Color
            Get
                ' Series 2 follows the same logic as series 1 but uses key 1 in every table.
                If m_DatenpunktenreihenFarbe Is Nothing Then Return Nothing
                Dim col As Object = m_DatenpunktenreihenFarbe.Item(1)
                If col Is Nothing Then Return Nothing
                ' The ARGB round trip is the same as for series 1: -65536 comes back as an unnamed
                ' colour with Red's channels.
                If TypeOf col Is Integer Then Return Color.FromArgb(CInt(col))
                Return col
            End Get
            Set(value As Color)
                ' Stores ARGB as an Integer in slot 1 and requires the colour table to exist.
                Me.m_DatenpunktenreihenFarbe.Item(1) = value.ToArgb()
            End Set
        End Property
#End Region

#Region "2. DatenreiheTyp"
        ''' <summary>Typ der Datenreihe 2</summary>
        <DefaultValue(GetType(DiagrammTypen), "Liniendiagramm")>
        <Browsable(True)>
        <Description("Typ der Datenreihe 2")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2Typ() As DiagrammTypen
            Get
                ' A missing type table gives the zero member of DiagrammTypen for series 2 too.
                If m_DatenpunktenreihenTyp Is Nothing Then Return Nothing
                Return m_DatenpunktenreihenTyp.Item(1)
            End Get
            Set(value As DiagrammTypen)
                ' Writes slot 1 unchecked; slot 0, which belongs to series 1, is left untouched.
                Me.m_DatenpunktenreihenTyp.Item(1) = value
            End Set
        End Property
#End Region
#Region "2a. DatenreiheZuWelcherYAchse"

        ''' <summary>Zu welcher Y-Achse gehört die Datenreihe 2</summary>
        <DefaultValue(GetType(ZuWelcherYAchse), "y1Achse")>
        <Browsable(True)>
        <Description("Zu Welcher Y1-Achse gehört die Datenreihe 2")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2ZuWelcherYAchse As ZuWelcherYAchse
            Get
                ' A missing axis table gives the zero member, the same as for series 1.
                If m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Return Nothing
                Return m_DatenpunktenreihenZuWelcherYAchse.Item(1)
            End Get
            Set(value As ZuWelcherYAchse)
                Me.m_DatenpunktenreihenZuWelcherYAchse.Item(1) = value
            End Set
        End Property
#End Region
#Region "3. DatenreiheMarker"

        ''' <summary>Marker der Datenreihe 2</summary>
        <DefaultValue(GetType(enumMarker), "keine")>
        <Browsable(True)>
        <Description("Welchen Marker hat die Datenreihe")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2Marker() As enumMarker
            Get
                ' Nothing becomes the zero member of enumMarker.
                If m_Marker Is Nothing Then Return Nothing
                Return m_Marker.Item(1)
            End Get
            Set(value As enumMarker)
                Me.m_Marker.Item(1) = value
            End Set
        End Property
#End Region

#Region "3a. Datenreihe 2Markerfarbe"

        ''' <summary>
        ''' As for series 1, the marker colour is a Color structure, not an ARGB Integer.
        ''' </summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Welchen Marker hat die Datenreihe")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2MarkerColor As Color
            Get
                ' Both the table and slot 1 can be Nothing; each case ends as Color.Empty.
                If m_MarkerColor Is Nothing Then Return Nothing
                Dim lVal As Object = m_MarkerColor.Item(1)
                If lVal Is Nothing Then Return Nothing
                Return CType(lVal, Color)
            End Get
            Set(value As Color)
                ' Creating the shared table here also makes it available to the series 1 marker
                ' colour getter, whose slot 0 then reads as Nothing.
                If m_MarkerColor Is Nothing Then _
                  m_MarkerColor = New Hashtable
                m_MarkerColor.Item(1) = value
            End Set
        End Property
#End Region

#Region "3a. Datenreihe 2Markerinterval"

        ''' <summary>
        ''' The designer default of 1 matches series 1.
        ''' </summary>
        <DefaultValue(GetType(Integer), "1")>
        <Browsable(True)>
        <Description("Im welchen Intervall soll der Marker gezeichnet werden")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2MarkerInterval As Integer
            Get
                ' A missing table gives 0.
                If m_MarkerInterval Is Nothing Then Return Nothing
                Return m_MarkerInterval.Item(1)
            End Get
            Set(value As Integer)
                ' On-demand creation, as for the series 1 marker interval.
                If m_MarkerInterval Is Nothing Then _
                  m_MarkerInterval = New Hashtable
                m_MarkerInterval.Item(1) = value
            End Set
        End Property
#End Region

#Region "4. DatenreiheLegendTitle"

        ''' <summary>Legendentitel der Datenreihe 2</summary>
        <DefaultValue(GetType(String), "Datenreihe 2")>
        <Browsable(True)>
        <Description("Legende Title")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2LegendTitle() As String
            Get
                ' Can return Nothing, as for series 1.
                If m_LegendTitle Is Nothing Then Return Nothing
                Return m_LegendTitle.Item(1)
            End Get
            Set(value As String)
                Me.m_LegendTitle.Item(1) = value
            End Set
        End Property
#End Region

#Region "5. Datenreihe 2 X StuetzstellenSichtbar"

        ''' <summary>Gib an ob die Stuetzstellen miteinander verbunden werden sollen. </summary>
        <DefaultValue(GetType(Boolean), "false")>
        <Browsable(True)>
        <Description("Lienien zu den Stuetzstellen")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2StuetzstellenLinienVisible() As Boolean
            Get
                ' Reads slot 1 and falls back to False when the table is missing.
                If m_StuetzstellenLinienVisible Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienVisible.Item(1)
            End Get
            Set(value As Boolean)
                Me.m_StuetzstellenLinienVisible.Item(1) = value
            End Set

        End Property


#End Region

#Region "6. Datenreihe 2 X StuetzstellenLinienFarbe"

        ''' <summary>Farbe der Lienien zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Lienien zu den Stuetzstellen Color")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2StuetzstellenLinienFarbe() As Color
            Get
                ' Colour read from slot 1 as a Color structure, with no ARGB conversion.
                If m_StuetzstellenLinienColor Is Nothing Then Return Nothing
                Dim col As Object = m_StuetzstellenLinienColor.Item(1)
                If col Is Nothing Then Return Nothing
                Return col
            End Get
            Set(value As Color)
                ' Stores the Color structure itself in slot 1.
                Me.m_StuetzstellenLinienColor.Item(1) = value
            End Set

        End Property
#End Region

#Region "7. Datenreihe 2 X StuetzstellenLinienWidth"

        ''' <summary>Lienienstärke zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Integer), "1")>
        <Browsable(True)>
        <Description("Lienienstärke zu den Stuetzstellen")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2StuetzstellenLinienWidth() As Integer
            Get
                ' A missing width table reads as 0.
                If m_StuetzstellenLinienWidth Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienWidth.Item(1)
            End Get
            Set(value As Integer)
                Me.m_StuetzstellenLinienWidth.Item(1) = value
            End Set

        End Property
#End Region

#Region "8. Datenreihe 2 X StuetzstellenLinienInterval"

        ''' <summary>Intervall der Lienien zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Integer), "1")>
        <Browsable(True)>
        <Description("Lienien Interval zu den Stuetzstellen Color")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2StuetzstellenLinienInterval() As Integer
            Get
                If m_StuetzstellenLinienInterval Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienInterval.Item(1)
            End Get
            Set(value As Integer)
                ' The interval for series 2 is stored unchecked.
                Me.m_StuetzstellenLinienInterval.Item(1) = value
            End Set

        End Property
#End Region

#Region "9. Datenreihe 2 X StuetzstellenLinienTyp"

        ''' <summary>Linientyp der Lienien zu den Stuetzstellen </summary>
        <DefaultValue(GetType(DashStyle), "Dot")>
        <Browsable(True)>
        <Description("Gib den Typ fuer die Stuetzstellen an")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2StuetzstellenLinienBorderSytle() As DashStyle
            Get
                ' Nothing becomes DashStyle.Solid, as for series 1.
                If m_StuetzstellenLinienBorderSytle Is Nothing Then Return Nothing
                Return m_StuetzstellenLinienBorderSytle.Item(1)
            End Get
            Set(value As DashStyle)
                Me.m_StuetzstellenLinienBorderSytle.Item(1) = value
            End Set

        End Property
#End Region

#Region "10. Datenreihe 2 X StuetzstellenFlaecheFuellen"

        ''' <summary>Soll die Flaeche unterhalb der Linien gefuellt werden </summary>
        <DefaultValue(GetType(Boolean), "false")>
        <Browsable(True)>
        <Description("Soll die Flaeche unterhalb der Linie gefuellt werden")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2StuetzstellenFlaecheFuellen() As Boolean
            Get
                ' A missing fill table reads as False.
                If m_FlaecheFuellen Is Nothing Then Return Nothing
                Return m_FlaecheFuellen.Item(1)
            End Get
            Set(value As Boolean)
                Me.m_FlaecheFuellen.Item(1) = value
            End Set

        End Property
#End Region

#Region "11. Datenreihe 2 X StuetzstellenFlaecheFuellenFarbe"

        ''' <summary>Farbe der Flaeche unterhalb der Linienreichen zu den Stuetzstellen </summary>
        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Description("Farbe der Flaeche unterhalb der Linie")>
        <Category("Datenreihe 2")>
        Public Property Datenreihe2StuetzstellenFlaecheFuellenFarbe() As Color
            Get
                ' Same two-step Nothing check as the series 1 fill colour.
                If m_FlaecheFuellenFarbe Is Nothing Then Return Nothing
                Dim col As Object = m_FlaecheFuellenFarbe.Item(1)
                If col Is Nothing Then Return Nothing
                Return col
            End Get
            Set(value As Color)
                ' Stores the Color structure in slot 1; the table has to exist beforehand.
                Me.m_FlaecheFuellenFarbe.Item(1) = value
            End Set

        End Property
#End Region

#End Region
#End Region
    End Class
End Namespace
