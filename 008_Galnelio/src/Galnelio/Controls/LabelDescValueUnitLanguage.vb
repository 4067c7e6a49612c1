' A composite control that lays out a description label, a value field and a unit label in one row
' and passes text, mask, font, colour and alignment settings on to these child controls. Setting
' any of the three widths or the gap runs setzeLocationValue. It places the value to the right of
' the description plus the gap, puts the unit flush against the value, and resizes the control to
' end at the unit's right edge. Setting the height or visibility applies it to every child in
' Controls. A click on any of the three children is raised again as this control's Click event.
Imports System.ComponentModel
Imports Galnelio.Globals.Enums
Imports System.Drawing.Design
Imports Galnelio.Sprache.UIEditor

Namespace Galnelio.Controls
<DefaultEvent("Click")> _
Partial Public Class LabelDescValueUnitLanguage
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised only by handleClick, with this control as sender rather than the child that was
    ''' clicked.
    ''' </summary>
    Public Event Click(p_sender As Object, e As System.EventArgs)

    ''' <summary>
    ''' Height that setzeHoehe gives to each child. The getter returns this stored number, not the
    ''' children's actual height.
    ''' </summary>
    Private m_hoehe As Integer = 23
    ''' <summary>
    ''' Applied to labDesc only when LocationDesc is set. The value and unit labels keep their
    ''' positions until a width or AbstandValue setter runs setzeLocationValue.
    ''' </summary>
    Private m_locationDesc As Point

    ''' <summary>
    ''' Despite the name, this holds the horizontal gap in pixels between the description's right
    ''' edge and the value's left edge, not a location.
    ''' </summary>
    Private m_locationValue As Integer = 10
    ''' <summary>
    ''' Kept separately so the Visible getter returns the last value set instead of reading the base
    ''' control.
    ''' </summary>
    Private m_visible As Boolean = True

#Region "Ableger der Value-Textbox"
    <Browsable(True)>
    <DefaultValue(GetType(ContentAlignment), "MiddleLeft")>
    <Category("Galnelio")>
    <Description("Ist in dem Value Feld ein Plus Minus erlaubt")>
    Public Property TextAlignment As ContentAlignment
        Get
            Return Me.labValue.TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Me.labValue.TextAlign = Value
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(GetType(Boolean), "False")>
    <Category("Galnelio")>
    <Description("Ist in dem Value Feld ein Plus Minus erlaubt")>
    Public Property PlusMinusAllowed As Boolean
        Get
            Return Me.labValue.PlusMinusAllowed
        End Get
        Set(ByVal Value As Boolean)
            Me.labValue.PlusMinusAllowed = Value
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(GetType(String), "")>
    <Category("Galnelio")>
    <Description("Enable der Textbox")>
    Public Property Text As String
        Get
            ' Text, TextKeyValue and schreibeValue all read or write the same labValue.Text, so
            ' setting one changes what the others report.
            Return Me.labValue.Text
        End Get
        Set(ByVal Value As String)
            Me.labValue.Text = Value
        End Set
    End Property

#End Region

#Region "Ableger der Labels"
    <Browsable(True)>
    <DefaultValue(GetType(System.Drawing.Color), "Black")>
    <Category("Galnelio")>
    <Description("Font aller element")>
    Public Property Color As Color
        Get
            ' The getter reads only the unit label, while the setter pushes the colour to all
            ' three children. The result therefore matches the other children only if nothing
            ' changed them individually.
            Return Me.labUnit.ForeColor
        End Get
        Set(ByVal Value As Color)
            Me.labUnit.setMyBaseForecolor(Value)
            Me.labDesc.setMyBaseForecolor(Value)
            Me.labValue.setMyBaseForecolor(Value)

        End Set
    End Property

    <Browsable(True)>
   <DefaultValue(GetType(System.Drawing.Font), "Arial, 9")>
   <Category("Galnelio")>
   <Description("Font aller element")>
   Public Property Font As System.Drawing.Font
      Get
         ' As with Color, the font is read from labUnit but written to all three children.
         Return Me.labUnit.Font
      End Get
      Set(ByVal Value As System.Drawing.Font)
         Me.labUnit.setMyBaseFont(Value)
         Me.labDesc.setMyBaseFont(Value)
         Me.labValue.setMyBaseFont(Value)

      End Set
   End Property

   <Browsable(True)> _
    <DefaultValue(GetType(String), "kW")> _
    <Category("Galnelio")> _
    <Description("Der TextKey fuer die Unit wird nicht uebersetzt")> _
    Public Property TextUnit() As String
        Get
            ' The getters fall back to an empty string or zero when a child is Nothing. The
            ' setters do no such check and dereference the child directly.
            If Me.labUnit IsNot Nothing Then Return Me.labUnit.Text
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            Me.labUnit.Text = Value
        End Set
    End Property

    <Browsable(True)> _
        <DefaultValue(GetType(String), "1")> _
        <Category("Galnelio")> _
        <Description("Der TextKey fuer das Value")> _
        Public Property TextKeyValue() As String
        Get
            If Me.labValue IsNot Nothing Then Return Me.labValue.Text
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            Me.labValue.Text = Value
        End Set
    End Property


    <Browsable(True)> _
        <DefaultValue(GetType(Maske), "Text")> _
        <Category("Galnelio")> _
        <Description("Maske der Value")> _
        Public Property ValueMaske() As Maske
        Get
            If Me.labValue IsNot Nothing Then Return Me.labValue.Maske
            ' Converting the string "0" yields the Maske member whose underlying value is 0, used
            ' when labValue does not exist.
            Return CType("0", Maske)
        End Get
        Set(ByVal Value As Maske)
            Me.labValue.Maske = Value
        End Set
    End Property

    <Browsable(True)> _
       <Editor(GetType(UIEditorAddTextKey), GetType(UITypeEditor))> _
       <DefaultValue(CType(Nothing, String))> _
       <Category("Galnelio")> _
       <Description("Der TextKey fuer die Description")> _
       Public Property TextKeyDescription() As String
        Get
            ' Returns the key stored on labDesc, not the translated text shown.
            If Me.labDesc IsNot Nothing Then Return Me.labDesc.TextKey
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            Me.labDesc.TextKey = Value
        End Set
    End Property

    <Browsable(True)> _
        <DefaultValue(GetType(Integer), "100")> _
        <Category("Galnelio")> _
        <Description("Laenge der Textbox der Description")> _
        Public Property WidthDescription() As Integer
        Get
            If Me.labDesc IsNot Nothing Then Return Me.labDesc.Width
            Return 0
        End Get
        Set(ByVal Value As Integer)
            ' Every width setter reflows the row, so changing the description width shifts the
            ' value and unit labels and changes the control's width.
            Me.labDesc.Width = Value
            setzeLocationValue()
        End Set
    End Property

    <Browsable(True)> _
        <DefaultValue(GetType(Integer), "50")> _
        <Category("Galnelio")> _
        <Description("Laenge der Textbox der Value")> _
        Public Property WidthUnit() As Integer
        Get
            If Me.labUnit IsNot Nothing Then Return Me.labUnit.Width
            Return 0
        End Get
        Set(ByVal Value As Integer)
            Me.labUnit.Width = Value
            setzeLocationValue()
        End Set
    End Property

    <Browsable(True)> _
        <DefaultValue(GetType(Integer), "100")> _
        <Category("Galnelio")> _
        <Description("Laenge der Textbox der Value")> _
        Public Property WidthValue() As Integer
        Get
            If Me.labValue IsNot Nothing Then Return Me.labValue.Width
            Return 0
        End Get
        Set(ByVal Value As Integer)
            Me.labValue.Width = Value
            setzeLocationValue()
        End Set
    End Property

    <Browsable(True)> _
        <DefaultValue(GetType(Integer), "23")> _
        <Category("Galnelio")> _
        <Description("die Hoehe aller drei Elmente")> _
        Public Property AllgemeineHoehe() As Integer
        Get
            Return m_hoehe
        End Get
        Set(ByVal value As Integer)
            ' No range check is made. The value goes straight to every child's Height, and the
            ' control's own height follows only on the next setzeLocationValue call, which copies
            ' labUnit.Height.
            m_hoehe = value
            setzeHoehe()
        End Set
    End Property
   
    <Browsable(True)> _
        <DefaultValue(GetType(Point), "0, 0")> _
        <Category("Galnelio")> _
        <Description("Position der Description")> _
        Public Property LocationDesc() As Point
        Get
            Return m_locationDesc
        End Get
        Set(ByVal value As Point)
            m_locationDesc = value
            setzeLocationDesc()
        End Set
    End Property
    <Browsable(True)> _
        <DefaultValue(GetType(Integer), "10")> _
        <Category("Galnelio")> _
        <Description("Abstand von Descrition zum Value")> _
        Public Property AbstandValue() As Integer
        Get
            Return m_locationValue
        End Get
        Set(ByVal value As Integer)
            m_locationValue = value
            setzeLocationValue()
        End Set
    End Property
   
    <Browsable(True)> _
    <DefaultValue(GetType(Boolean), "true")> _
    <Category("Galnelio")> _
    <Description("Sichtbarkeit")> _
    Public Property Visible() As Boolean
        Get
            Return Me.m_visible
        End Get
        Set(ByVal value As Boolean)
            Me.m_visible = value
            ' The base control and each child are set, so the children's own Visible flags also
            ' follow this value.
            MyBase.Visible = value
            setzeSichtbarkeit()
        End Set
    End Property
#End Region

    Private Sub setzeSichtbarkeit()
        For Each lControl As Control In Me.Controls
            lControl.Visible = m_visible
        Next
    End Sub

    Private Sub setzeLocationValue()
        ' Example: the description sits at (0,0) with width 100 and the gap is 10, so the value
        ' goes to X=110. A value width of 100 puts the unit at X=210. A unit width of 50 gives a
        ' control width of 260. All three labels share the description's Y.
        Me.labValue.Location = New Point(Me.labDesc.Location.X + m_locationValue + Me.labDesc.Width, Me.labDesc.Location.Y)
        Me.labUnit.Location = New Point(Me.labValue.Location.X + Me.labValue.Width, Me.labValue.Location.Y)
        ' The control's width ends at the unit's right edge and its height is the unit label's
        ' height. Any offset from LocationDesc is counted in the width only through the X
        ' positions.
        Me.Size = New Drawing.Size(Me.labUnit.Location.X + Me.labUnit.Width, Me.labUnit.Height)
    End Sub

    Private Sub setzeLocationDesc()
        Me.labDesc.Location = m_locationDesc
    End Sub

    Private Sub setzeHoehe()
        For Each lControl As Control In Me.Controls
            ' Loops over every control in Controls, not just the three labels, so any other child
            ' added also gets this height.
            lControl.Height = m_hoehe
        Next
    End Sub

    Public Sub schreibeValue(ByVal strValue As String)
        ' Equivalent to setting Text or TextKeyValue.
        Me.labValue.Text = strValue
    End Sub

    ''' <summary>
    ''' One handler for all three children, so callers subscribe once to this control's Click
    ''' instead of to each label.
    ''' </summary>
    Private Sub handleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labDesc.Click, labValue.Click, labUnit.Click
        RaiseEvent Click(Me, New System.EventArgs)
    End Sub
   
End Class
End Namespace
