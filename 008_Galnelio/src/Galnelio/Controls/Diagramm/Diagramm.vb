' Holds the settings and state of a chart drawn on a WinForms UserControl: designer-visible
' properties for the legend, title, size, margins, markers and click guide lines, plus private
' fields for axes, grid lines, up to five data series and scaling values. Most property setters
' store the new value and then call ForceDraw(Me), so a change is followed by that call at once;
' the marker and click-guide-line setters only store. Error handling runs through setError, which
' records m_LastError and raises ErrorOccurred, while LastError turns the recorded enum value into
' text from its DescriptionAttribute. Settings per data series live in untyped Hashtables beside
' five PointF arrays.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Galnelio.Controls.Diagramm

    Partial Public Class Diagramm
        Inherits System.Windows.Forms.UserControl
        Implements Galnelio.Language.IControlMultiLanguage

        'Ein Klon des Diagrammms COntrol aber mit viel moderneren Methoden
        '
        'Es gibt keine riesen Menge an Einstellmoeglichkeiten

#Region "DataType"

        Public Event DataCopyedToClipboard As DataCopyedToClipboardEventHandler
        ''' <summary>
        ''' Raised only by setError, with the control as sender and the error value as argument, and
        ''' only when that value differs from Errors.OK.
        ''' </summary>
        Public Event ErrorOccurred As ErrorOccurredEventHandler
        Public Event MouseIsUp As MouseIsUpEventHandler

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Records every value, including Errors.OK, so that LastError always reflects the latest
        ''' call. Passing Errors.OK after an earlier error resets the stored value without raising
        ''' ErrorOccurred, so subscribers only ever hear about failures, never about recovery.
        ''' </summary>
        Public Sub setError(p_ErrorID As Errors)
            m_LastError = p_ErrorID
            If Not p_ErrorID = Errors.OK Then
                RaiseEvent ErrorOccurred(Me, p_ErrorID)
            End If
        End Sub

#End Region

#Region "Parameters"

        ''' <summary>
        ''' Backing value for LastError; holds the enum's default value until setError is first
        ''' called.
        ''' </summary>
        Private m_LastError As Errors 'Diagramm.Errors

        ''' <summary>
        ''' Returns text rather than the enum value: the description attached to the current Errors
        ''' member when it has one, otherwise the member name.
        ''' </summary>
        <Browsable(True)> _
        <Category("_Error")> _
        <DefaultValue(GetType(Diagramm.Errors), "OK")> _
        <Description("Letzter Fehler beim Diagramm")> _
        Public ReadOnly Property LastError() As String
            Get
                ' Reflection step: m_LastError.ToString() gives the member name, GetField finds
                ' the enum field of that name, and GetCustomAttributes with inherit False returns
                ' the DescriptionAttribute instances declared directly on it, cast to a typed
                ' array.
                Dim att() As System.ComponentModel.DescriptionAttribute = _
                CType(m_LastError.GetType().GetField(m_LastError.ToString()).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False), System.ComponentModel.DescriptionAttribute())
                If Not att Is Nothing Then
                    ' Only the first DescriptionAttribute on the member is used as the displayed
                    ' text.
                    Return att(0).Description
                Else
                    ' Fallback path, returning the enum member name itself as the text.
                    Return m_LastError.ToString
                End If
            End Get
        End Property

#End Region

#Region "Legende_Property"

        ''' <summary>
        ''' Like every setter in this legend region, it stores the value without any range check and
        ''' then calls ForceDraw(Me). The DefaultValue attribute only tells the designer which value
        ''' need not be serialized; it does not assign the field.
        ''' </summary>
        Private m_LegendeLinienWidth As Decimal
        <Browsable(True)> _
        <Category("Diagramm Legende")> _
        <DefaultValue(GetType(Decimal), "40")> _
        <Description("Soll eine Legende angezeigt werden")> _
        Public Property LegendeLinienWidth() As Decimal
            Get
                Return m_LegendeLinienWidth
            End Get
            Set(value As Decimal)
                m_LegendeLinienWidth = value
                ForceDraw(Me)
            End Set
        End Property

        '*****************************************************************************
        'Legende
        Private m_LegendeVisible As Boolean
        <Category("Diagramm Legende")> _
        <DefaultValue(GetType(Boolean), "False")> _
        <Browsable(True)> _
        <Description("Soll eine Legende angezeigt werden")>
        Public Property LegendeVisible() As Boolean
            Get
                Return m_LegendeVisible
            End Get
            Set(value As Boolean)
                m_LegendeVisible = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' The setter keeps the caller's Font object reference as given; the control holds it for
        ''' the legend titles rather than building its own Font here.
        ''' </summary>
        Private m_LegendTitleFont As System.Drawing.Font
        <Browsable(True)>
        <Description("Font der Legende")> _
        <Category("Diagramm Legende")>
        <DefaultValue(GetType(Font), "Arial, 8")> _
        Public Property LegendTitleFont() As System.Drawing.Font
            Get
                Return m_LegendTitleFont
            End Get
            Set(value As System.Drawing.Font)
                m_LegendTitleFont = value
                ForceDraw(Me)
            End Set
        End Property

        Private m_LegendTitleFontColor As System.Drawing.Color
        <Browsable(True)> _
        <Description("Font Color der Legende")> _
        <Category("Diagramm Legende")>
        <DefaultValue(GetType(System.Drawing.Color), "Black")> _
        Public Property LegendTitleFontColor() As System.Drawing.Color
            Get
                Return m_LegendTitleFontColor
            End Get
            Set(value As System.Drawing.Color)
                m_LegendTitleFontColor = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Vertical spacing between legend titles, per its description; kept as Decimal, so it must
        ''' be converted before use with the Single-based drawing types.
        ''' </summary>
        Private m_LegendTitleYOffset As Decimal
        <DefaultValue(GetType(Decimal), "5")> _
        <Description("Legende Abstand der einzelnen Title in Y-Richtung")> _
        <Browsable(True)> _
        <Category("Diagramm Legende")>
        Public Property LegendTitleYOffset() As Decimal
            Get
                Return m_LegendTitleYOffset
            End Get
            Set(value As Decimal)
                m_LegendTitleYOffset = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Horizontal spacing between legend titles, per its description; defaults to 0 in the
        ''' designer and is stored without validation.
        ''' </summary>
        Private m_LegendTitleXOffset As Decimal
        <DefaultValue(GetType(Decimal), "0")> _
        <Category("Diagramm Legende")> _
        <Browsable(True)> _
        <Description("Legende Abstand der einzelnen Title in X-Richtung")> _
        Public Property LegendTitleXOffset() As Decimal
            Get
                Return m_LegendTitleXOffset
            End Get
            Set(value As Decimal)
                m_LegendTitleXOffset = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Chooses one of the enumLegendePosition placements; the designer default is obenLinks.
        ''' </summary>
        Private m_LegendeAusrichtung As enumLegendePosition
        <Category("Diagramm Legende")>
        <Browsable(True)>
        <DefaultValue(GetType(enumLegendePosition), "obenLinks")> _
        <Description("Soll eine Legende angezeigt werden")> _
        Public Property LegendeAusrichtung() As enumLegendePosition
            Get
                Return m_LegendeAusrichtung
            End Get
            Set(value As enumLegendePosition)
                m_LegendeAusrichtung = value
                ForceDraw(Me)
            End Set
        End Property

        Private m_LegendeBorderVisible As Boolean
        <Description("Groeße der Legende Rahmen")> _
        <DefaultValue(GetType(Boolean), "false")> _
        <Browsable(True)>
        <Category("Diagramm Legende")> _
        Public Property LegendeBorderVisible() As Boolean
            Get
                Return m_LegendeBorderVisible
            End Get
            Set(value As Boolean)
                m_LegendeBorderVisible = value
                ForceDraw(Me)
            End Set
        End Property

        Private m_LegendeBorderColor As System.Drawing.Color
        <Description("Farbe der Legende Rahmen")> _
        <DefaultValue(GetType(System.Drawing.Color), "Black")><Category("Diagramm Legende")><Browsable(True)> _
        Public Property LegendeBorderColor() As System.Drawing.Color
            Get
                Return m_LegendeBorderColor
            End Get
            Set(value As System.Drawing.Color)
                m_LegendeBorderColor = value
                ForceDraw(Me)
            End Set
        End Property

        Private m_LegendeBorderWidth As Decimal
        <Description("Farbe der Legende Rahmen")> _
        <Browsable(True)> _
        <DefaultValue(GetType(Decimal), "1.0")> _
        <Category("Diagramm Legende")>
        Public Property LegendeBorderWidth() As Decimal
            Get
                Return m_LegendeBorderWidth
            End Get
            Set(value As Decimal)
                m_LegendeBorderWidth = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Per its description, True means the legend entries run vertically and False
        ''' horizontally.
        ''' </summary>
        Private m_LegendeAusrichtungVertikal As Boolean
        <Browsable(True)> _
        <Category("Diagramm Legende")>
        <DefaultValue(GetType(Boolean), "false")> _
        <Description("True ist vertikal und false ist horizontal")> _
        Public Property LegendeAusrichtungVertikal() As Boolean
            Get
                Return m_LegendeAusrichtungVertikal
            End Get
            Set(value As Boolean)
                m_LegendeAusrichtungVertikal = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Per its description, when True the caller must also set the distance values, that is
        ''' LegendePosition, and keep the legend from covering other content.
        ''' </summary>
        Private m_LegendePositionFrei As Boolean
        <DefaultValue(GetType(Boolean), "false")> _
        <Category("Diagramm Legende")> _
        <Browsable(True)> _
        <Description("Ist die Legende Frei poitonierbar wenn true mussen die Abstandswerte gesetzt werden")> _
        Public Property LegendePositionFrei() As Boolean
            Get
                Return m_LegendePositionFrei
            End Get
            Set(value As Boolean)
                m_LegendePositionFrei = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the point regardless of LegendePositionFrei; the description ties its
        ''' meaning to that flag being True.
        ''' </summary>
        Private m_LegendePosition As System.Drawing.Point
        <DefaultValue(GetType(Point), "0, 0")> _
        <Browsable(True)> _
        <Description("Position der Legende LegendePositionFrei muss vorerst auf true sein und es muss selbst dafür gesorgt werden, dass nichts ueberdeckt wird!")> _
        <Category("Diagramm Legende")> _
        Public Property LegendePosition() As System.Drawing.Point
            Get
                Return m_LegendePosition
            End Get
            Set(value As System.Drawing.Point)
                m_LegendePosition = value
                ForceDraw(Me)
            End Set
        End Property

#End Region

#Region "Diagramm Eigenschaften"

        ''' <summary>
        ''' While m_Titel is Nothing the getter falls back to the control's inherited Text, so
        ''' setting Titel to Nothing restores that fallback. Setting it to an empty string does not,
        ''' because only Nothing triggers the fallback.
        ''' </summary>
        Private m_Titel As String
        <Category("Diagramm Eigenschaften")>
        <Browsable(True)> _
        <Description("Titel des Diagramms")> _
        Public Property Titel() As String
            Get
                If m_Titel Is Nothing Then
                    Return MyBase.Text
                Else
                    Return m_Titel
                End If
            End Get
            Set(value As String)
                m_Titel = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Designer default is True, so a title is shown unless this is switched off; the setter
        ''' stores the flag and calls ForceDraw(Me).
        ''' </summary>
        Private m_TitelAnzeigen As Boolean
        <Category("Diagramm Eigenschaften")> _
        <Browsable(True)>
        <Description("Titel anzeigen?")> _
        <DefaultValue(GetType(Boolean), "True")> _
        Public Property TitelAnzeigen() As Boolean
            Get
                Return m_TitelAnzeigen
            End Get
            Set(value As Boolean)
                m_TitelAnzeigen = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Only setting True triggers work: ChangeLanguage(Me) runs first and ForceDraw(Me) after
        ''' it. Setting False just stores the flag, with neither call, so turning it off is not
        ''' followed by a redraw request.
        ''' </summary>
        Private m_multiLingual As Boolean
        <Description("Ist das Diagramm Multilingual")> _
        <Category("Diagramm Eigenschaften")>
        <Browsable(True)>
        <DefaultValue(GetType(Boolean), "False")> _
        Public Property MultiLingual() As Boolean
            Get
                Return m_multiLingual
            End Get
            Set(Value As Boolean)
                m_multiLingual = Value
                If Value Then
                    ChangeLanguage(Me)

                    'neuzeichnen
                    ForceDraw(Me)
                End If
            End Set
        End Property

        Private m_TitelFont As Font
        <Browsable(True)> _
        <Category("Diagramm Eigenschaften")> _
        <Description("Schriftart des Titels")> _
        <DefaultValue(GetType(Font), "Arial, 10")> _
        Public Property TitelFont() As Font
            Get
                Return m_TitelFont
            End Get
            Set(value As Font)
                m_TitelFont = value
                ForceDraw(Me)
            End Set
        End Property

        Private m_TitelFarbe As Color
        <DefaultValue(GetType(Color), "Black")> _
        <Description("Farbe des Titels")> _
        <Browsable(True)> _
        <Category("Diagramm Eigenschaften")> _
        Public Property TitelFarbe() As Color
            Get
                Return m_TitelFarbe
            End Get
            Set(value As Color)
                m_TitelFarbe = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Shadows the inherited Size so that resizing through this property also calls
        ''' ForceDraw(Me). Because shadowing is not overriding, code that sets Size through a
        ''' Control or UserControl reference reaches MyBase.Size directly and skips that call.
        ''' </summary>
        <Description("Größe des Diagramms")> _
       <Category("Diagramm Eigenschaften")> _
       <DefaultValue(GetType(Size), "150, 150")> _
       <Browsable(True)> _
        Public Shadows Property Size() As Size
            Get
                Return MyBase.Size
            End Get
            Set(value As Size)
                MyBase.Size = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Shadows Visible for the same purpose as Size: assignment through this class also calls
        ''' ForceDraw(Me), while assignment through a base-class reference does not.
        ''' </summary>
        <Description("Ist Diagramm sichtbar?")> _
        <Browsable(True)> _
         <Category("Diagramm Eigenschaften")> _
        <DefaultValue(GetType(Boolean), "True")> _
         Public Shadows Property Visible() As Boolean
            Get
                Return MyBase.Visible
            End Get
            Set(value As Boolean)
                MyBase.Visible = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Margin to the control's edge, as an Integer with a designer default of 10; the setter
        ''' stores it and calls ForceDraw(Me).
        ''' </summary>
        Private m_OffsetZumRand As Integer
        <DefaultValue(GetType(Integer), "10")> _
        <Category("Diagramm Eigenschaften")> _
        <Description("Offset zum Rand")> _
        <Browsable(True)> _
        Public Property OffsetZumRand() As Integer
            Get
                Return m_OffsetZumRand
            End Get
            Set(value As Integer)
                m_OffsetZumRand = value
                ForceDraw(Me)
            End Set
        End Property

        ''' <summary>
        ''' Per its description, one value serves both as the gap between an axis and its value
        ''' labels and as the gap between those labels and the axis name.
        ''' </summary>
        Private m_AbstandAchseWerte As Integer
        <Description("Abstand zw. Achse und Wert. Abstand zw. Wert und Name")>
        <Browsable(True)>
        <DefaultValue(GetType(Integer), "4")>
        <Category("Diagramm Eigenschaften")>
        Public Property AbstandAchseWerte() As Integer
            Get
                Return m_AbstandAchseWerte
            End Get
            Set(value As Integer)
                m_AbstandAchseWerte = value
                ForceDraw(Me)
            End Set
        End Property

#End Region

#Region "MarkerEigenschaften"

        ''' <summary>
        ''' Unlike the legend and chart setters, the marker setters only store the value and do not
        ''' call ForceDraw. Per its description this is half the rectangle's width, so the default 8
        ''' means a rectangle 16 units across.
        ''' </summary>
        Private m_MarkerOffsetRechteck As Integer
        <Browsable(True)>
        <DefaultValue(GetType(Integer), "8")> _
        <Description("Die Halbe Weite des Rechtecks")> _
        <Category("Diagramm Marker")> _
        Public Property MarkerOffsetRechteck() As Integer
            Get
                Return m_MarkerOffsetRechteck
            End Get
            Set(value As Integer)
                m_MarkerOffsetRechteck = value
            End Set
        End Property

        ''' <summary>
        ''' Radius of the circle marker; the setter only stores it, without calling ForceDraw.
        ''' </summary>
        Private m_MarkerRadiusKreis As Integer
        <DefaultValue(GetType(Integer), "8")> _
       <Category("Diagramm Marker")> _
        <Description("Der Radius des Kreises")> _
        <Browsable(True)> _
        Public Property MarkerRadiusKreis() As Integer
            Get
                Return m_MarkerRadiusKreis
            End Get
            Set(value As Integer)
                m_MarkerRadiusKreis = value
            End Set
        End Property


        ''' <summary>
        ''' Half the length of the line marker, so the default 2 gives a stroke 4 units long; the
        ''' setter only stores it, without calling ForceDraw.
        ''' </summary>
        Private m_MarkerOffsetStrich As Integer
        <Description("Die halbe Laenge des Striches")> _
      <Category("Diagramm Marker")> _
        <DefaultValue(GetType(Integer), "2")> _
        <Browsable(True)> _
        Public Property MarkerOffsetStrich() As Integer
            Get
                Return m_MarkerOffsetStrich
            End Get
            Set(value As Integer)
                m_MarkerOffsetStrich = value
            End Set
        End Property

#End Region

#Region "HilflinieKlickEigenschaften"

        ''' <summary>
        ''' Colour of the guide lines on click; the setter stores it without calling ForceDraw.
        ''' </summary>
        Private m_HilfsLinienKlickFarbe As Color
        <Browsable(True)>
        <DefaultValue(GetType(Color), "Black")>
        <Category("Diagramm Hilflinien Klick")>
        <Description("Farbe Art der Hilflinien bei Klick ")>
        Public Property HilfsLinienKlickFarbe() As Color
            Get
                Return m_HilfsLinienKlickFarbe
            End Get
            Set(value As Color)
                m_HilfsLinienKlickFarbe = value
            End Set
        End Property

        ''' <summary>
        ''' Dash style of the guide lines on click, using the GDI+ DashStyle enum; the setter stores
        ''' it without calling ForceDraw.
        ''' </summary>
        Private m_HilfsLinienKlickArt As System.Drawing.Drawing2D.DashStyle
        <DefaultValue(GetType(System.Drawing.Drawing2D.DashStyle), "Solid")> _
        <Browsable(True)> _
        <Description("Lienen Art der Hilflinien bei Klick ")> _
        <Category("Diagramm Hilflinien Klick")> _
        Public Property HilfsLinienKlickArt() As Drawing2D.DashStyle
            Get
                Return m_HilfsLinienKlickArt
            End Get
            Set(value As Drawing2D.DashStyle)
                m_HilfsLinienKlickArt = value
            End Set
        End Property

        ''' <summary>
        ''' Remaining settings for the click guide lines, held as fields with no property in this
        ''' class.
        ''' </summary>
        Private m_HilfsLinienKlickDicke As Integer
        Private m_HilfsLinienKlickZeichnen As Boolean
        Private m_HilfsLinienKlickFont As System.Drawing.Font
        Private m_HilfsLinienKlickFontFarbe As System.Drawing.Color

#End Region

#Region "UrsprungskreuzEigenschaften"

        ''' <summary>
        ''' Settings for the origin cross: colour, dash style, line thickness and whether it is
        ''' drawn.
        ''' </summary>
        Private m_ursprungsKreuzFarbe As System.Drawing.Color
        Private m_ursprungsKreuzLienenArt As System.Drawing.Drawing2D.DashStyle
        Private m_ursprungsKreuzLienenDicke As Integer
        Private m_UrsprungskreuzZeichnen As Boolean

#End Region

#Region "AchsenEigenschaften"

        ''' <summary>
        ''' Axis drawing settings: pen width as Single and colour, plus separate font and colour for
        ''' axis names and for axis value labels.
        ''' </summary>
        Private m_AchsenZeichnen As Boolean
        Private m_AchsenPenWidth As Single
        Private m_AchsenPenColor As System.Drawing.Color
        Private m_ErstenWertDerAchsenZeichnen As Boolean
        Private m_FontAchsenbeschriftungName As System.Drawing.Font
        Private m_AchsenbeschriftungNameFarbe As System.Drawing.Color
        Private m_FontAchsenbeschriftungWerte As System.Drawing.Font
        Private m_AchsenbeschriftungWerteFarbe As System.Drawing.Color

#End Region

#Region "GitternetzlinienEigenschaften"

        ''' <summary>
        ''' Grid line settings in the same shape as the axis pen: on/off flag, Single width, colour
        ''' and GDI+ DashStyle.
        ''' </summary>
        Private m_GitternetzlinienZeichnen As Boolean
        Private m_GitternetzlinienPenWidth As Single
        Private m_GitternetzlinienPenColor As System.Drawing.Color
        Private m_GitternetzlinienDashStyle As DashStyle

#End Region

#Region "AchsenValue"

        ''' <summary>
        ''' X axis range, tick count, number format, name and unit. The flag presumably selects
        ''' computed rather than fixed minimum and maximum; the unit has its own font and colour.
        ''' </summary>
        Private m_XAchseMaximasAutomatischBerechnen As Boolean
        Private m_XAchseMinimum As Decimal
        Private m_XAchseMaximum As Decimal
        Private m_XAchseAnzahlStriche As Integer
        Private m_XAchseFormatString As String
        Private m_XAchseName As String
        Private m_XAchseUnit As String
        Private m_XAchseUnitFont As System.Drawing.Font
        Private m_XAchseUnitFontColor As System.Drawing.Color

        ''' <summary>
        ''' First Y axis, with the same range, tick count, format and name fields as the X axis.
        ''' </summary>
        Private m_Y1AchseMaximasAutomatischBerechnen As Boolean
        Private m_Y1AchseMinimum As Decimal
        Private m_Y1AchseMaximum As Decimal
        Private m_Y1AchseAnzahlStriche As Integer
        Private m_Y1AchseFormatString As String
        Private m_Y1AchseName As String

        ''' <summary>
        ''' Second Y axis, with the range, format and name fields.
        ''' </summary>
        Private m_Y2AchseMaximasAutomatischBerechnen As Boolean
        Private m_Y2AchseMinimum As Decimal
        Private m_Y2AchseMaximum As Decimal
        Private m_Y2AchseFormatString As String
        Private m_Y2AchseName As String

#End Region

#Region "Datenreihen"

        ''' <summary>
        ''' Public limit that matches the five point arrays declared below, one array per series.
        ''' </summary>
        Public Const MaximaleAnzahlAnDatenReihen As Integer = 5
        ''' <summary>
        ''' Series points are PointF, so their coordinates are Single, while the axis limits and
        ''' scaling fields are Decimal; values pass through a conversion between the two.
        ''' </summary>
        Private m_Datenreihe1Punkte() As PointF
        Private m_Datenreihe2Punkte() As PointF
        Private m_Datenreihe3Punkte() As PointF
        Private m_Datenreihe4Punkte() As PointF
        Private m_Datenreihe5Punkte() As PointF

        ''' <summary>
        ''' Per-series settings held in untyped Hashtables. Entries come back as Object, so with
        ''' Option Strict On every read needs an explicit conversion, and a missing key yields
        ''' Nothing.
        ''' </summary>
        Private m_DatenpunktenreihenFarbe As Hashtable
        Private m_DatenpunktenreihenTyp As Hashtable
        Private m_DatenpunktenreihenZuWelcherYAchse As Hashtable
        Private m_Marker As Hashtable
        Private m_MarkerColor As Hashtable
        Private m_MarkerInterval As Hashtable
        Private m_LegendTitle As Hashtable
        Private m_StuetzstellenLinienVisible As Hashtable
        Private m_StuetzstellenLinienColor As Hashtable
        Private m_StuetzstellenLinienWidth As Hashtable
        Private m_StuetzstellenLinienInterval As Hashtable
        Private m_StuetzstellenLinienBorderSytle As Hashtable
        Private m_FlaecheFuellen As Hashtable
        Private m_FlaecheFuellenFarbe As Hashtable

        ''' <summary>
        ''' Drawing order, fill transparency and a marker-only flag per series, held in Hashtables
        ''' like the other per-series settings.
        ''' </summary>
        Private m_ZIndex As Hashtable
        Private m_FlaecheFuellenTransparenz As Hashtable
        Private m_ZeichneNurMarker As Hashtable

#End Region

#Region "Offsets"

        ''' <summary>
        ''' Data extents, origin position and per-axis factors, all kept as Decimal; separate Y1 and
        ''' Y2 factors let the two Y axes use different scales against one X factor.
        ''' </summary>
        Private m_ymax As Decimal
        Private m_ymin As Decimal
        Private m_xmax As Decimal
        Private m_xmin As Decimal
        Private m_yUrsprung As Decimal
        Private m_xUrsprung As Decimal
        Private m_y1Faktor As Decimal
        Private m_y2Faktor As Decimal
        Private m_xFaktor As Decimal

        Private Initialisation As Boolean

#End Region

    End Class

End Namespace
