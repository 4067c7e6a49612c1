' Holds the designer-visible settings of the Diagramm user control: the helper lines drawn on
' click, the origin cross, the axes and their labels, the grid lines, and the X axis range, ticks,
' format and unit. Each property reads and writes an m_ field of the class, and most setters call
' Invalidate so the control repaints with the new value. The attributes place each property in a
' property grid category and give the designer the value it treats as unchanged. When automatic
' calculation is on, XAchseMinimum and XAchseMaximum ignore their stored fields and work out the
' range on every read, by reflection over the control's own properties.
Option Strict On
Imports System.ComponentModel
Imports System.Reflection
Imports System.Drawing.Drawing2D

Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl

#Region " Properties "

  ''' <summary>
  ''' The setter does not invalidate, so a new thickness appears only at the next repaint the
  ''' control gets for some other reason. DefaultValue only tells the designer which value counts as
  ''' unchanged for serialization and Reset; it does not assign the field.
  ''' </summary>
  <DefaultValue(GetType(Integer), "1"), Description("Lienen Weite der Hilflinien bei Klick "), Browsable(True), Category("Diagramm Hilflinien Klick")>
  Public Property HilfsLinienKlickDicke() As Integer
    Get
      Return m_HilfsLinienKlickDicke
    End Get
    Set(ByVal value As Integer)
      m_HilfsLinienKlickDicke = value
    End Set
  End Property

  ''' <summary>
  ''' Switches the helper lines drawn on click on or off, and the setter invalidates so the change
  ''' shows at once.
  ''' </summary>
  <Description("Sollen das HilfsLinien bei Klick gezeichnet werden?"), DefaultValue(GetType(Boolean), "True"), Category("Diagramm Hilflinien Klick"), Browsable(True)>
  Public Property HilfsLinienKlickZeichnen() As Boolean
    Get
      Return m_HilfsLinienKlickZeichnen
    End Get
    Set(ByVal value As Boolean)
      m_HilfsLinienKlickZeichnen = value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' Stored exactly as given, Nothing included; unlike the axis label fonts below, this getter has
  ''' no fallback.
  ''' </summary>
  <Category("Diagramm Hilflinien Klick"), DefaultValue(GetType(Font), "Arial, 8"), Description("Schriftart der HilfsLinien bei Klick"), Browsable(True)>
  Public Property HilfsLinienKlickFont() As Font
    Get
      Return m_HilfsLinienKlickFont
    End Get
    Set(ByVal value As Font)
      m_HilfsLinienKlickFont = value
      Me.Invalidate()
    End Set
  End Property

  <Description("Schrift Farbe der HilfsLinien bei Klick "), DefaultValue(GetType(Color), "Black"), Browsable(True), Category("Diagramm Hilflinien Klick")>
  Public Property HilfsLinienKlickFontFarbe() As Color
    Get
      Return m_HilfsLinienKlickFontFarbe
    End Get
    Set(ByVal value As Color)
      m_HilfsLinienKlickFontFarbe = value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' None of the three origin-cross style setters here invalidates, so colour, dash style and
  ''' thickness take effect only at the next repaint.
  ''' </summary>
  <Browsable(True), DefaultValue(GetType(Color), "Black"), Category("Diagramm Eigenschaften"), Description("Farbe des Ursprungskreuzes dafuer muss es angeschalten sein")>
  Public Property ursprungsKreuzFarbe() As Color
    Get
      Return m_ursprungsKreuzFarbe
    End Get
    Set(ByVal value As Color)
      m_ursprungsKreuzFarbe = value
    End Set
  End Property

  <Description("Lienen des Ursprungskreuzes"), Category("Diagramm Eigenschaften"), Browsable(True), DefaultValue(GetType(DashStyle), "Solid")>
  Public Property ursprungsKreuzLienenArt() As DashStyle
    Get
      Return m_ursprungsKreuzLienenArt
    End Get
    Set(ByVal value As DashStyle)
      m_ursprungsKreuzLienenArt = value
    End Set
  End Property

  <Description("Lienen des Ursprungskreuzes"), Category("Diagramm Eigenschaften"), Browsable(True), DefaultValue(GetType(Integer), "1")>
  Public Property ursprungsKreuzLienenDicke() As Integer
    Get
      Return m_ursprungsKreuzLienenDicke
    End Get
    Set(ByVal value As Integer)
      m_ursprungsKreuzLienenDicke = value
    End Set
  End Property

  ''' <summary>
  ''' Only this origin-cross switch forces a repaint when it changes.
  ''' </summary>
  <Description("Sollen das Ursprungskreuz gezeichnet werden?"), Category("Diagramm Eigenschaften"), Browsable(True), DefaultValue(GetType(Boolean), "True")>
  Public Property UrsprungskreuzZeichnen() As Boolean
    Get
      Return m_UrsprungskreuzZeichnen
    End Get
    Set(ByVal value As Boolean)
      m_UrsprungskreuzZeichnen = value
      Me.Invalidate()
    End Set
  End Property

  <Browsable(True), Description("Sollen die Achsen gezeichnet werden?"), DefaultValue(GetType(Boolean), "True"), Category("Achsenbeschriftung")>
  Public Property AchsenZeichnen() As Boolean
    Get
      Return m_AchsenZeichnen
    End Get
    Set(ByVal value As Boolean)
      m_AchsenZeichnen = value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' Single, so fractional pen widths are kept; the setter does not invalidate, and neither does
  ''' the AchsenPenColor setter.
  ''' </summary>
  <Browsable(True), Category("Achsenbeschriftung"), DefaultValue(GetType(Single), "1"), Description("Gib die Stiftstärke an")>
  Public Property AchsenPenWidth() As Single
    Get
      Return m_AchsenPenWidth
    End Get
    Set(ByVal value As Single)
      m_AchsenPenWidth = value
    End Set
  End Property

  <DefaultValue(GetType(Color), "Black"), Description("Gib die Stiftfarbe an"), Category("Achsenbeschriftung"), Browsable(True)>
  Public Property AchsenPenColor() As Color
    Get
      Return m_AchsenPenColor
    End Get
    Set(ByVal value As Color)
      m_AchsenPenColor = value
    End Set
  End Property

  ''' <summary>
  ''' Only toggles whether the first value of the axes is labelled; the setter repaints at once.
  ''' </summary>
  <DefaultValue(GetType(Boolean), "False"), Category("Achsenbeschriftung"), Description("Sollen der erste Wert der Achsen gezeichnet werden? Der erste Werte der X Achse liegt oft sehr nahe am Wert der Y1-Achse."), Browsable(True)>
  Public Property ErstenWertDerAchsenZeichnen() As Boolean
    Get
      Return m_ErstenWertDerAchsenZeichnen
    End Get
    Set(ByVal value As Boolean)
      m_ErstenWertDerAchsenZeichnen = value
      Me.Invalidate()
    End Set
  End Property

  <DefaultValue(GetType(Font), "Arial, 10"), Category("Achsenbeschriftung"), Browsable(True), Description("Schriftart des Namens der Achsenbeschriftung")>
  Public Property FontAchsenbeschriftungName() As Font
    Get
      ' A null field yields a new 10-point Font built from an empty family name, created afresh on
      ' every read and never stored back, so callers never receive Nothing.
      If m_FontAchsenbeschriftungName Is Nothing Then
        Return New Font("", 10.0F)
      End If
      Return m_FontAchsenbeschriftungName
    End Get
    Set(ByVal value As Font)
      m_FontAchsenbeschriftungName = value
      Me.Invalidate()
    End Set
  End Property

  <Category("Achsenbeschriftung"), DefaultValue(GetType(Color), "Black"), Browsable(True), Description("Farbe des Namens der Achsenbeschriftung")>
  Public Property AchsenbeschriftungNameFarbe() As Color
    Get
      Return m_AchsenbeschriftungNameFarbe
    End Get
    Set(ByVal value As Color)
      m_AchsenbeschriftungNameFarbe = value
      Me.Invalidate()
    End Set
  End Property

  <DefaultValue(GetType(Font), "Arial, 10"), Category("Achsenbeschriftung"), Description("Schriftart der Werte der Achsenbeschriftung"), Browsable(True)>
  Public Property FontAchsenbeschriftungWerte() As Font
    Get
      ' Same fallback as FontAchsenbeschriftungName: a fresh 10-point Font on each read while the
      ' field is Nothing.
      If m_FontAchsenbeschriftungWerte Is Nothing Then
        Return New Font("", 10.0F)
      End If
      Return m_FontAchsenbeschriftungWerte
    End Get
    Set(ByVal value As Font)
      m_FontAchsenbeschriftungWerte = value
      Me.Invalidate()
    End Set
  End Property

  <Browsable(True), Category("Achsenbeschriftung"), DefaultValue(GetType(Color), "Black"), Description("Farbe der Werte der Achsenbeschriftung")>
  Public Property AchsenbeschriftungWerteFarbe() As Color
    Get
      Return m_AchsenbeschriftungWerteFarbe
    End Get
    Set(ByVal value As Color)
      m_AchsenbeschriftungWerteFarbe = value
      Me.Invalidate()
    End Set
  End Property

  <Category("Gitternetzlinien"), DefaultValue(GetType(Boolean), "True"), Description("Sollen die Gitternetzlinien gezeichnet werden?"), Browsable(True)>
  Public Property GitternetzlinienZeichnen() As Boolean
    Get
      Return m_GitternetzlinienZeichnen
    End Get
    Set(ByVal value As Boolean)
      m_GitternetzlinienZeichnen = value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' Unlike the axis pen settings, all grid pen settings repaint at once when changed.
  ''' </summary>
  <DefaultValue(GetType(Single), "1"), Description("Gib die Stiftstärke an"), Browsable(True), Category("Gitternetzlinien")>
  Public Property GitternetzlinienPenWidth() As Single
    Get
      Return m_GitternetzlinienPenWidth
    End Get
    Set(ByVal value As Single)
      m_GitternetzlinienPenWidth = value
      Me.Invalidate()
    End Set
  End Property

  <Browsable(True), Description("Gib die Stiftfarbe an"), Category("Gitternetzlinien"), DefaultValue(GetType(Color), "Black")>
  Public Property GitternetzlinienPenColor() As Color
    Get
      Return m_GitternetzlinienPenColor
    End Get
    Set(ByVal value As Color)
      m_GitternetzlinienPenColor = value
      Me.Invalidate()
    End Set
  End Property

  <Category("Gitternetzlinien"), Browsable(True), DefaultValue(GetType(DashStyle), "Dot"), Description("Gib den Typ des Stifts an")>
  Public Property GitternetzlinienDashStyle() As DashStyle
    Get
      Return m_GitternetzlinienDashStyle
    End Get
    Set(ByVal value As DashStyle)
      m_GitternetzlinienDashStyle = value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' Chooses whether XAchseMinimum and XAchseMaximum return their stored values or a range computed
  ''' from point data on each read; invalidating lets the axis redraw with the other range.
  ''' </summary>
  <Description("Sollen das Minimum und das Maximum der X-Achse automatsich berechnet werden?"), DefaultValue(GetType(Boolean), "True"), Browsable(True), Category("X-Achse")>
  Public Property XAchseMaximasAutomatischBerechnen() As Boolean
    Get
      Return m_XAchseMaximasAutomatischBerechnen
    End Get
    Set(ByVal value As Boolean)
      m_XAchseMaximasAutomatischBerechnen = value
      Me.Invalidate()
    End Set
  End Property

  <DefaultValue(GetType(Decimal), "0"), Category("X-Achse"), Description("Minimum der X-Achse. Achtung kann wenn Automatik aktiv ist überschrieben werden!"), Browsable(True)>
  Public Property XAchseMinimum() As Decimal
    Get
      ' In automatic mode m_XAchseMinimum is ignored, but the setter still stores it, so switching
      ' automation off brings back the last value set.
      If Me.XAchseMaximasAutomatischBerechnen Then
        ' Starts at Decimal.MaxValue so that any point's X is smaller; if it is still MaxValue
        ' after the scan, no point was seen.
        Dim minimum As Decimal = Decimal.MaxValue
        ' Me.GetType() gives the runtime type, so public properties added by a derived class are
        ' scanned as well.
        For Each eigenschaft As PropertyInfo In Me.GetType().GetProperties()
          For i As Integer = 0 To 4
            ' The name to match is built from i + 1, giving the strings "1" through "5"; only a
            ' property named exactly that way is read.
            If eigenschaft.Name = "" & (i + 1).ToString() & "" Then
              ' TryCast yields Nothing for any value that is not a PointF array, so properties of
              ' other types are skipped instead of throwing.
              Dim punkte As PointF() = TryCast(eigenschaft.GetValue(Me, Nothing), PointF())
              If punkte IsNot Nothing Then
                For Each punkt As PointF In punkte
                  ' The comparison is done in Single because PointF.X is Single; against the
                  ' converted Decimal.MaxValue the first point always wins.
                  If punkt.X < CSng(minimum) Then
                    minimum = CDec(punkt.X)
                  End If
                Next
              End If
            End If
          Next
        Next
        ' With X values 3.5, -2 and 7 the scan ends at -2. With no matching property, or only
        ' empty or null arrays, minimum is still MaxValue and 0 is returned instead.
        Return CDec(IIf(minimum <> Decimal.MaxValue, minimum, 0))
      End If
      Return m_XAchseMinimum
    End Get
    Set(ByVal value As Decimal)
      m_XAchseMinimum = value
      Me.Invalidate()
    End Set
  End Property

  <Browsable(True), DefaultValue(GetType(Decimal), "1000"), Category("X-Achse"), Description("Maximum der X-Achse. Achtung kann wenn Automatik aktiv ist überschrieben werden!")>
  Public Property XAchseMaximum() As Decimal
    Get
      If Me.XAchseMaximasAutomatischBerechnen Then
        ' Mirror of XAchseMinimum: starts at Decimal.MinValue and keeps the largest X found, again
        ' in Single comparison.
        Dim maximum As Decimal = Decimal.MinValue
        For Each eigenschaft As PropertyInfo In Me.GetType().GetProperties()
          For i As Integer = 0 To 4
            If eigenschaft.Name = "" & (i + 1).ToString() & "" Then
              Dim punkte As PointF() = TryCast(eigenschaft.GetValue(Me, Nothing), PointF())
              If punkte IsNot Nothing Then
                For Each punkt As PointF In punkte
                  If punkt.X > CSng(maximum) Then
                    maximum = CDec(punkt.X)
                  End If
                Next
              End If
            End If
          Next
        Next
        ' For X values 3.5, -2 and 7 this returns 7. With no points both getters return 0, so in
        ' automatic mode an empty diagram gets the range 0 to 0.
        Return CDec(IIf(maximum <> Decimal.MinValue, maximum, 0))
      End If
      ' Used only when automation is off; the stored value is returned unchanged, with no check
      ' against XAchseMinimum.
      Return m_XAchseMaximum
    End Get
    Set(ByVal value As Decimal)
      m_XAchseMaximum = value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' The count is stored as given and the control repaints; the setter applies no range check.
  ''' </summary>
  <Description("Anzahl Striche auf der X-Achse"), Browsable(True), Category("X-Achse"), DefaultValue(GetType(Integer), "12")>
  Public Property XAchseAnzahlStriche() As Integer
    Get
      Return m_XAchseAnzahlStriche
    End Get
    Set(ByVal value As Integer)
      m_XAchseAnzahlStriche = value
      Me.Invalidate()
    End Set
  End Property

  <Browsable(True), DefaultValue(GetType(String), "0.00"), Description("FormatString der X-Achse, z.B. 'F00'"), Category("X-Achse")>
  Public Property XAchseFormatString() As String
    Get
      ' A null field is returned as an empty string, so callers never receive Nothing; the field
      ' itself stays Nothing.
      If m_XAchseFormatString Is Nothing Then
        Return ""
      End If
      Return m_XAchseFormatString
    End Get
    Set(ByVal value As String)
      m_XAchseFormatString = value
      Me.Invalidate()
    End Set
  End Property

  <Category("X-Achse"), Browsable(True), DefaultValue(GetType(String), "X-Achse"), Description("Name der X-Achse")>
  Public Property XAchseName() As String
    Get
      ' Same null guard as XAchseFormatString: reads give an empty name, while the field keeps
      ' Nothing.
      If m_XAchseName Is Nothing Then
        Return ""
      End If
      Return m_XAchseName
    End Get
    Set(ByVal value As String)
      m_XAchseName = value
      Me.Invalidate()
    End Set
  End Property

  <DefaultValue(GetType(String), ""), Browsable(True), Category("X-Achse"), Description("Einheiten der x Achse")>
  Public Property XAchseUnit() As String
    Get
      Return m_XAchseUnit
    End Get
    Set(ByVal value As String)
      m_XAchseUnit = value
      Me.Invalidate()
    End Set
  End Property

  <Category("X-Achse"), Browsable(True), DefaultValue(GetType(Font), "Arial, 10"), Description("Einheiten der x Achse Font")>
  Public Property XAchseUnitFont() As Font
    Get
      ' No fallback either; a Nothing font set here is handed back as Nothing, unlike
      ' FontAchsenbeschriftungWerte.
      Return m_XAchseUnitFont
    End Get
    Set(ByVal value As Font)
      m_XAchseUnitFont = value
      Me.Invalidate()
    End Set
  End Property

  <Description("Einheiten der x Achse Font Color"), DefaultValue(GetType(Color), "black"), Category("X-Achse"), Browsable(True)>
  Public Property XAchseUnitFontColor() As Color
    Get
      Return m_XAchseUnitFontColor
    End Get
    Set(ByVal value As Color)
      ' The unit text, font and colour setters all invalidate, so unit changes show at once.
      m_XAchseUnitFontColor = value
      Me.Invalidate()
    End Set
  End Property

#End Region

End Class
End Namespace
