' Shows a described value as three labels side by side: description, value and unit, each with its
' own width and with a padding between neighbours. The control's width is never set directly. It
' is computed from the three label widths plus both paddings. Each width or padding setter calls
' setzeControls, which places the labels left to right and then copies the computed Size onto the
' base control. Height, Font, ForeColor and Visible are written to all three labels, while their
' getters read back from a single label. A click on any label is raised again as this control's
' own Click event, with the control as sender.
Imports System.ComponentModel

Namespace Galnelio.Controls
''' <summary>
''' Beinhaltet 3 Labels fuer die Beschreibung, den Wert und die Einheit eines Wertes.
''' </summary>
<DefaultEvent("Click")> _
Public Class LabelDescriptionValueUnit

#Region "Member"

    Public Delegate Sub ClickEventHandler(ByVal p_sender As System.Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Because of Shadows, code holding this control through a base-class reference subscribes to
    ''' the inherited Click event. handleClick does not raise that event, so it only sees clicks on
    ''' areas of the control outside the labels.
    ''' </summary>
    Public Shadows Event Click As ClickEventHandler

    ''' <summary>
    ''' Padding zwischen Beschreibungs-Label und Werte-Label
    ''' </summary>
    Private m_PaddingBetweenDescriptionAndValue As Int32
    ''' <summary>
    ''' Padding zwischen Werte-Label und Unit-Label
    ''' </summary>
    Private m_PaddingBetweenValueAndUnit As Int32
    ''' <summary>
    ''' Der Text-Key des Wertes
    ''' </summary>
    Private m_TextKeyValue As String
#End Region

#Region "Properties"

    ''' <summary>
    ''' The getter builds the size from the computed Width and Height, and reading Width also
    ''' resizes the base control. The setter drops every value, so the size can only change through
    ''' the width, padding and Height properties.
    ''' </summary>
    <Description("Abmessungen des Controls"), Browsable(True), Category("Galnelio"), DefaultValue(GetType(Int32), "250")> _
    Public Shadows Property Size() As Object
        Get
            Return New System.Drawing.Size(Me.Width, Me.Height)
        End Get
        Set(ByVal value As Object)
            'Werte ignorieren ansonsten kommts zu einer Fehlbehandlung zur Laufzeit
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Int32), "250"), Description("Breite des Controls"), Category("Galnelio")> _
    Public Shadows ReadOnly Property Width() As Int32
        Get
            ' The function name is used as the accumulator. With widths 200, 100 and 50 and both
            ' paddings at 2, the result is 200+2+100+2+50 = 354.
            Width = 0
            Width += labDescription.Width
            Width += m_PaddingBetweenDescriptionAndValue
            Width += labValue.Width
            Width += m_PaddingBetweenValueAndUnit
            Width += labUnit.Width
            ' This getter writes to the base control, so merely reading Width keeps the base width
            ' in step with the labels.
            MyBase.Width = Width
            Return Width
        End Get
    End Property

    <Browsable(True), DefaultValue(GetType(Int32), "23"), Category("Galnelio"), Description("Höhe des Controls")> _
    Public Overloads Property Height() As Int32
        Get
            ' The description label stands in for all three because the setter always gives them
            ' the same height.
            Return labDescription.Height
        End Get
        Set(ByVal value As Int32)
            ' The base control and all three labels receive the same value, so none of the labels
            ' is clipped or left shorter than the others.
            MyBase.Height = value
            labDescription.Height = value
            labValue.Height = value
            labUnit.Height = value
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Int32), "200"), Category("Galnelio"), Description("Laenge der Beschreibung")> _
    Public Property WidthDescription() As Int32
        Get
            Return labDescription.Width
        End Get
        Set(ByVal value As Int32)
            labDescription.Width = value
            ' A wider description label pushes the value and unit labels to the right, and the
            ' overall size has to be recomputed.
            setzeControls()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Int32), "100"), Category("Galnelio"), Description("Laenge des Wertes")> _
    Public Property WidthValue() As Int32
        Get
            Return labValue.Width
        End Get
        Set(ByVal value As Int32)
            labValue.Width = value
            ' Only the unit label moves, but the total width still changes.
            setzeControls()
        End Set
    End Property

    <Category("Galnelio"), Description("Laenge der Einheit"), DefaultValue(GetType(Int32), "50"), Browsable(True)> _
    Public Property WidthUnit() As Int32
        Get
            Return labUnit.Width
        End Get
        Set(ByVal value As Int32)
            labUnit.Width = value
            ' No label follows the unit label, but the width sum and the base size still have to
            ' be updated.
            setzeControls()
        End Set
    End Property

    ''' <summary>
    ''' Padding zwischen Beschreibungs-Label und Werte-Label
    ''' </summary>
    <Description("Abstand zw. Beschreibung und Wert"), Browsable(True), Category("Galnelio"), DefaultValue(GetType(Int32), "2")> _
    Public Property PaddingBetweenDescriptionAndValue() As Int32
        Get
            Return m_PaddingBetweenDescriptionAndValue
        End Get
        Set(ByVal value As Int32)
            ' The value is not range-checked. A negative padding makes setzeControls place the
            ' labels so that they overlap.
            m_PaddingBetweenDescriptionAndValue = value
            setzeControls()
        End Set
    End Property

    <Category("Galnelio"), Browsable(True), DefaultValue(GetType(Int32), "2"), Description("Abstand zw. Wert und Einheit")> _
    Public Property PaddingBetweenValueAndUnit() As Int32
        Get
            Return m_PaddingBetweenValueAndUnit
        End Get
        Set(ByVal value As Int32)
            m_PaddingBetweenValueAndUnit = value
            setzeControls()
        End Set
    End Property

    <Browsable(True), Category("Galnelio"), Description("Textausrichtung der Beschreibung"), DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleLeft")> _
    Public Property TextAlignmentDescription() As System.Drawing.ContentAlignment
        Get
            Return Me.labDescription.TextAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            ' Alignment only affects how text sits inside the label, so no re-layout is needed.
            Me.labDescription.TextAlign = value
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleRight"), Category("Galnelio"), Description("Textausrichtung des Wertes")> _
    Public Property TextAlignmentValue() As System.Drawing.ContentAlignment
        Get
            Return Me.labValue.TextAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            Me.labValue.TextAlign = value
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleLeft"), Category("Galnelio"), Description("Textausrichtung der Einheit")> _
    Public Property TextAlignmentUnit() As System.Drawing.ContentAlignment
        Get
            Return Me.labUnit.TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Me.labUnit.TextAlign = Value
        End Set
    End Property

    <Browsable(True), Category("Galnelio"), DefaultValue(GetType(String), ""), Description("Text des Controls")> _
    Public Shadows ReadOnly Property Text() As String
        Get
            ' Returns the same text as TextValue, but here it is read-only.
            Return labValue.Text
        End Get
    End Property

    <DefaultValue(GetType(Globals.Enums.Maske), "Text"), Category("Galnelio"), Browsable(True), Description("Maskierung festlegen")> _
    Public Property Maske() As Globals.Enums.Maske
        Get
            Return Me.labValue.Maske
        End Get
        Set(ByVal value As Globals.Enums.Maske)
            ' The masking is kept by the value label itself, so only that label is affected.
            Me.labValue.Maske = value
        End Set

    End Property
    ''' <summary>
    ''' Textfarbe aller Labels
    ''' </summary>
    <DefaultValue(GetType(System.Drawing.Color), "Black"), Description("Textfarbe aller Labels"), Category("Galnelio"), Browsable(True)> _
    Public Shadows Property ForeColor() As System.Drawing.Color
        Get
            ' The unit label is read as representative of all three, because the setter colours
            ' all three.
            Return Me.labUnit.Forecolor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.labUnit.setMyBaseForecolor(value)
            Me.labDescription.setMyBaseForecolor(value)
            Me.labValue.setMyBaseForecolor(value)
        End Set
    End Property

    ''' <summary>
    ''' Font aller Labels
    ''' </summary>
    <Category("Galnelio"), DefaultValue(GetType(System.Drawing.Font), "Arial, 9"), Browsable(True), Description("Font aller Labels")> _
    Public Shadows Property Font() As System.Drawing.Font
        Get
            ' As with ForeColor, the unit label's font is reported because the setter puts the
            ' same font on all three labels.
            Return Me.labUnit.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            Me.labUnit.Font = value
            Me.labDescription.Font = value
            Me.labValue.Font = value
        End Set
    End Property

    <Browsable(True), Description("Der Text fuer die Description"), DefaultValue(GetType(String), "DESCRIPTION"), Category("Galnelio")> _
    Public Property TextKeyDescription() As String
        Get
            Return Me.labDescription.Text
        End Get
        Set(ByVal p_textkey As String)
            ' The string goes straight into the label text, unlike TextKeyUnit, which goes through
            ' the unit label's TextKey.
            Me.labDescription.Text = p_textkey

        End Set
    End Property

    ''' <summary>
    ''' Der Text-Key fuer den Wert
    ''' </summary>
    <Category("Galnelio"), Description("Der TextKey des Wertes"), DefaultValue(GetType(String), "1"), Browsable(True)> _
    Public Overloads Property TextKeyValue() As String
        Get
            Return m_TextKeyValue
        End Get
        Set(ByVal value As String)
            ' The key is stored apart from the label text. After a later TextValue assignment,
            ' this getter still returns the key, while Text and TextValue return the newer label
            ' text.
            m_TextKeyValue = value
            Me.labValue.Text = value
        End Set
    End Property

    <Category("Galnelio"), DefaultValue(GetType(String), ""), Description("Der Text des Wertes"), Browsable(True)> _
    Public Property TextValue() As String
        Get
            Return Me.labValue.Text
        End Get
        Set(ByVal value As String)
            Me.labValue.Text = value
        End Set
    End Property

    <Browsable(True), Category("Galnelio"), DefaultValue(GetType(String), "kW"), Description("Der TextKey fuer die Unit")> _
    Public Property TextKeyUnit() As String
        Get
            Return Me.labUnit.TextKey
        End Get
        Set(ByVal p_TextKey As String)
            ' Goes through the unit label's own TextKey property rather than setting Text
            ' directly.
            Me.labUnit.TextKey = p_TextKey

        End Set
    End Property
    ''' <summary>
    ''' Ist das Control aktiv
    ''' </summary>
    <Description("Aktiv"), Category("Galnelio"), Browsable(True), DefaultValue(GetType(Boolean), "true")> _
    Public Shadows Property Enabled() As Boolean
        Get
            ' Reports the description label's Enabled state, not the state of the base control.
            Return Me.labDescription.Enabled
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Ist das Control sichtbar
    ''' </summary>
    <Browsable(True), DefaultValue(GetType(Boolean), "true"), Description("Sichtbarkeit"), Category("Galnelio")> _
    Public Overloads Property Visible() As Boolean
        Get
            Return Me.labDescription.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Only the three labels are hidden or shown. The base control's own Visible state is
            ' left unchanged.
            Me.labDescription.Visible = value
            Me.labValue.Visible = value
            Me.labUnit.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Sind Vorzeichen zugelassen
    ''' </summary>
    <Category("Galnelio"), Browsable(True), DefaultValue(GetType(Boolean), "false"), Description("Vorzeichen Zulassen")> _
    Public Property PlusMinusAllowed() As Boolean
        Get
            Return Me.labValue.PlusMinusAllowed
        End Get
        Set(ByVal value As Boolean)
            ' Passed through to the value label, which is the only part that shows a number.
            Me.labValue.PlusMinusAllowed = value
        End Set
    End Property

#End Region

#Region "Funktions"

    ''' <summary>
    ''' Setzt die Positionen der Controls im Verhaeltnis zu dem, was eingegeben wurde
    ''' </summary>
    Private Sub setzeControls()
        ' The description label is always anchored at the top-left corner. Each following label
        ' starts where its left neighbour ends plus the padding between them.
        Me.labDescription.Location = New System.Drawing.Point(0, 0)
        ' For example, a description width of 200 and a padding of 2 put the value label at x =
        ' 202.
        Me.labValue.Location = New System.Drawing.Point(Me.labDescription.Location.X + Me.labDescription.Width + Me.PaddingBetweenDescriptionAndValue, 0)
        ' Continuing the example, a value width of 100 and a padding of 2 put the unit label at x
        ' = 202+100+2 = 304.
        Me.labUnit.Location = New System.Drawing.Point(Me.labValue.Location.X + Me.labValue.Width + Me.PaddingBetweenValueAndUnit, 0)

        ' Reading Size recomputes Width from the current label widths and paddings. Assigning it
        ' to MyBase.Size is what makes the base control's bounds match the new layout.
        MyBase.Size = CType(Me.Size, System.Drawing.Size)
    End Sub

#End Region

#Region "Events-Handling"

    ''' <summary>
    ''' entfernt irgendwelches Meia-System-Geblubber drumherum.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub handleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles labDescription.Click, labValue.Click, labUnit.Click
        ' The clicked label and its original event arguments are dropped. Subscribers always
        ' receive this control as sender and a fresh, empty EventArgs.
        RaiseEvent Click(Me, New EventArgs())
    End Sub

#End Region

End Class
End Namespace
