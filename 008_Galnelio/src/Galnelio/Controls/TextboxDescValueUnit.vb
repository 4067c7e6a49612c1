' Builds a single-row Windows Forms input control from a description label (labDesc), a value
' textbox (txtValue) and a unit label (labUnit). Most public properties pass straight through to
' one of the three children, and several hide the UserControl members of the same name. The layout
' properties store their value in a field and then call a private routine that moves or resizes
' the children. setzeLocationValue lines the three up from left to right and sizes the control to
' fit. A click on any child is raised again as this control's own Click event.
Option Explicit On
Option Strict On

Namespace Galnelio.Controls


<System.ComponentModel.DefaultEvent("TextChanged")>
Partial Public Class TextboxDescValueUnit
	Inherits System.Windows.Forms.UserControl


	''' <summary>
	''' Raised by ButtonStandard_Click with this control as sender, so subscribers never see which
	''' child was clicked.
	''' </summary>
	Public Event Click(ByVal p_sender As Object, ByVal e As EventArgs)

	''' <summary>
	''' Common height applied to the control and every child by setzeHoehe; it holds zero until
	''' AllgemeineHoehe is set.
	''' </summary>
	Private m_hoehe As Integer
	Private m_locationDesc As Point
	''' <summary>
	''' Despite its name, this is a horizontal gap in pixels between the description's right edge
	''' and the textbox, not a coordinate.
	''' </summary>
	Private m_locationValue As Integer
	Private m_visible As Boolean = True


	'TextboxStandard Eigenschaften
	Public Property AutoCompleteModeTextBox() As AutoCompleteMode
		Get
			' The three AutoComplete properties pass straight to the value textbox, so its
			' standard autocomplete behaviour applies unchanged.
			Return txtValue.AutoCompleteMode
		End Get
		Set(ByVal value As AutoCompleteMode)
			txtValue.AutoCompleteMode = value
		End Set
	End Property

	Public Property AutoCompleteSourceTextBox() As AutoCompleteSource
		Get
			Return txtValue.AutoCompleteSource
		End Get
		Set(ByVal value As AutoCompleteSource)
			txtValue.AutoCompleteSource = value
		End Set
	End Property

	Public Property AutoCompleteCustomSourceTextBox() As AutoCompleteStringCollection
		Get
			Return txtValue.AutoCompleteCustomSource
		End Get
		Set(ByVal value As AutoCompleteStringCollection)
			txtValue.AutoCompleteCustomSource = value
		End Set
	End Property

#Region "Button Eigenschaften"

#Region "neue Veschaften Description"
	<System.ComponentModel.Browsable(True), _
	System.ComponentModel.DefaultValue(GetType(Color), "Black"), _
	System.ComponentModel.Description("Forecolor aller element"), System.ComponentModel.Category("Galnelio")> _
	Public Property ForeColor() As System.Drawing.Color
		Get
			' Returns the unit label's colour as the value for the whole control.
			Return labUnit.ForeColor
		End Get
		Set(ByVal value As System.Drawing.Color)
		End Set
	End Property
#End Region


#Region "neue Veschaften Value"
	<System.ComponentModel.Browsable(True), _
	System.ComponentModel.DefaultValue(GetType(Color), "Black"), _
	System.ComponentModel.Description("Forecolor des  Txtelement"), System.ComponentModel.Category("Galnelio")> _
	Public Property ForeColorTxt() As System.Drawing.Color
		Get
			Return txtValue.ForeColor
		End Get
		Set(ByVal value As System.Drawing.Color)
		End Set
	End Property

	<System.ComponentModel.Browsable(True), _
	System.ComponentModel.DefaultValue(GetType(HorizontalAlignment), "Left"), _
	System.ComponentModel.Description("Value Alignment"), System.ComponentModel.Category("Galnelio")> _
	Public Property TextAlignment() As HorizontalAlignment
		Get
			Return txtValue.TextAlign
		End Get
		Set(ByVal value As HorizontalAlignment)
			txtValue.TextAlign = value
		End Set
	End Property

	''' <summary>
	''' The DefaultValue attribute only guides designer serialization and reset; the actual limit is
	''' whatever txtValue.MaxLength holds.
	''' </summary>
	<System.ComponentModel.Browsable(True), _
	   System.ComponentModel.DefaultValue(GetType(Integer), "100"), _
	   System.ComponentModel.Description("MaxLength des Values"), System.ComponentModel.Category("Galnelio")> _
	 Public Property MaxLength() As Integer
		Get
			Return txtValue.MaxLength
		End Get
		Set(ByVal value As Integer)
			txtValue.MaxLength = value
		End Set
	End Property

	<System.ComponentModel.Browsable(True), _
	   System.ComponentModel.DefaultValue(GetType(String), ""), _
	   System.ComponentModel.Description("Enable der Textbox"), System.ComponentModel.Category("Galnelio")> _
	 Public Shadows Property Text() As String
		Get
			' Hides UserControl.Text, so the control's own Text stays unused and this reads and
			' writes the textbox; TextKeyValue and schreibeValue reach the same text.
			Return CType(txtValue.Text, String)
		End Get
		Set(ByVal value As String)
			txtValue.Text = value
		End Set
	End Property
	<System.ComponentModel.Browsable(True), _
	 System.ComponentModel.DefaultValue(GetType(Boolean), "True"), _
	 System.ComponentModel.Description("Enable der Textbox"), System.ComponentModel.Category("Galnelio")> _
   Public Shadows Property Enabled() As Boolean
		Get
			' Hides the inherited Enabled, so only the textbox is enabled or disabled and both
			' labels keep their state.
			Return txtValue.Enabled
		End Get
		Set(ByVal value As Boolean)
			txtValue.Enabled = value
		End Set
	End Property

	<System.ComponentModel.Browsable(True), _
	 System.ComponentModel.DefaultValue(GetType(System.Drawing.Font), "Arial, 9"), _
	 System.ComponentModel.Description("Font aller element"), System.ComponentModel.Category("Galnelio")> _
	Public Property Font() As System.Drawing.Font
		Get
			' The setter gives all three children the same font, so reading it from the unit label
			' stands for all of them.
			Return labUnit.Font
		End Get
		Set(ByVal value As System.Drawing.Font)
			labUnit.Font = value
			labDesc.Font = value
			txtValue.Font = value
		End Set
	End Property

#End Region

#Region "neue Veschaften Unit"
	<System.ComponentModel.Browsable(True), _
	 System.ComponentModel.DefaultValue(GetType(String), "kW"), _
	 System.ComponentModel.Description("Der TextKey fuer die Unit wird nicht uebersetzt"), System.ComponentModel.Category("Galnelio")> _
	 Public Property TextUnit() As String
		Get
			If Me.labUnit IsNot Nothing Then
				Return CType(Me.labUnit.Text, String)
			Else
				Return String.Empty
			End If
		End Get
		Set(ByVal value As String)
			Me.labUnit.Text = value
		End Set
	End Property
#End Region

#Region "neue Veschaften Value"
	<System.ComponentModel.Browsable(True), _
 System.ComponentModel.DefaultValue(GetType(String), "1"), _
 System.ComponentModel.Description("Der TextKey fuer das Value"), System.ComponentModel.Category("Galnelio")> _
 Public Property TextKeyValue() As String
		Get
			If Me.txtValue IsNot Nothing Then
				Return CType(Me.txtValue.Text, String)
			Else
				Return String.Empty
			End If
		End Get
		Set(ByVal value As String)
			Me.txtValue.Text = value
		End Set
	End Property
#End Region

#Region "neue Veschaften Description"
	<System.ComponentModel.Browsable(True), _
  System.ComponentModel.DefaultValue(CType(Nothing, String)), _
  System.ComponentModel.Description("Der TextKey fuer die Description"), System.ComponentModel.Category("Galnelio")> _
  Public Property TextKeyDescription() As String
		Get
			If Me.labDesc IsNot Nothing Then
				' Reads the description label's TextKey rather than its Text.
				Return CType(Me.labDesc.TextKey, String)
			Else
				Return String.Empty
			End If
		End Get
		Set(ByVal value As String)
			Me.labDesc.TextKey = value
		End Set
	End Property
#End Region

#Region "neue Veschaften WidthDescription"
	<System.ComponentModel.Browsable(True), _
   System.ComponentModel.DefaultValue(GetType(Integer), "200"), _
   System.ComponentModel.Description("Laenge der Textbox der Description"), System.ComponentModel.Category("Galnelio")> _
	 Public Property WidthDescription() As Integer
		Get
			' Returns 0 when the label has not been created yet, so a designer read before
			' initialization does not throw.
			If Me.labDesc IsNot Nothing Then
				Return CType(Me.labDesc.Width, Integer)
			Else
				Return CType(0, Integer)
			End If
		End Get
		Set(ByVal value As Integer)
			Me.labDesc.Width = value
			' Each width setter reruns the full left-to-right layout, because changing one child's
			' width moves every child to its right and changes the control's width.
			setzeLocationValue()
		End Set
	End Property
#End Region

#Region "neue Veschaften WidthUnit"
	<System.ComponentModel.Browsable(True), _
  System.ComponentModel.DefaultValue(GetType(Integer), "50"), _
  System.ComponentModel.Description("Laenge der Textbox der Value"), System.ComponentModel.Category("Galnelio")> _
	Public Property WidthUnit() As Integer
		Get
			If Me.labUnit IsNot Nothing Then
				Return CType(Me.labUnit.Width, Integer)
			Else
				Return CType(0, Integer)
			End If
		End Get
		Set(ByVal value As Integer)
			Me.labUnit.Width = value
			setzeLocationValue()
		End Set
	End Property
#End Region

#Region "neue Veschaften Width Value"
	<System.ComponentModel.Browsable(True), _
 System.ComponentModel.DefaultValue(GetType(Integer), "100"), _
 System.ComponentModel.Description("Laenge der Textbox der Value"), System.ComponentModel.Category("Galnelio")> _
	Public Property WidthValue() As Integer
		Get
			If Me.txtValue IsNot Nothing Then
				Return CType(Me.txtValue.Width, Integer)
			Else
				Return CType(0, Integer)
			End If
		End Get
		Set(ByVal value As Integer)
			Me.txtValue.Width = value
			setzeLocationValue()
		End Set
	End Property
#End Region

#Region "neue Veschaften Hoehe von alles"
	<System.ComponentModel.Browsable(True), _
System.ComponentModel.DefaultValue(GetType(Integer), "23"), _
System.ComponentModel.Description("die Hoehe aller drei Elmente"), System.ComponentModel.Category("Galnelio")> _
Public Property AllgemeineHoehe() As Integer
		Get
			Return m_hoehe
		End Get
		Set(ByVal value As Integer)
			m_hoehe = value
			' Resizes the control and all children, but the textbox's vertical offset stays as
			' setzeLocationValue last computed it.
			setzeHoehe()
		End Set
	End Property
#End Region


#Region "neue Veschaften Position Valuebox"
	<System.ComponentModel.Browsable(True), _
 System.ComponentModel.DefaultValue(GetType(Point), "0, 0"), _
 System.ComponentModel.Description("Position der Description"), System.ComponentModel.Category("Galnelio")> _
Public Property LocationDesc() As Point
		Get
			Return m_locationDesc
		End Get
		Set(ByVal value As Point)
			m_locationDesc = value
			' Only the description label moves; the textbox and unit keep their places until a
			' width setter or AbstandValue runs setzeLocationValue.
			setzeLocationDesc()
		End Set
	End Property
#End Region

#Region "neue Veschaften Abstand Description von Value"
	<System.ComponentModel.Browsable(True), _
 System.ComponentModel.DefaultValue(GetType(Integer), "10"), _
 System.ComponentModel.Description("Abstand von Descrition zum Value"), System.ComponentModel.Category("Galnelio")> _
	Public Property AbstandValue() As Integer
		Get
			Return m_locationValue
		End Get
		Set(ByVal value As Integer)
			m_locationValue = value
			setzeLocationValue()
		End Set
	End Property
#End Region

#Region "neue Veschaften Visible"
	<System.ComponentModel.Browsable(True), _
System.ComponentModel.DefaultValue(GetType(Boolean), "true"), _
System.ComponentModel.Description("Sichtbarkeit"), System.ComponentModel.Category("Galnelio")> _
		Public Property Visible() As Boolean
		Get
			' Returns the stored field, not the children's state; it starts as True like the
			' children.
			Return m_visible
		End Get
		Set(ByVal value As Boolean)
			m_visible = value
			' Shows or hides the children only; the inherited UserControl.Visible is not touched
			' by this setter.
			setzeSichtbarkeit()
		End Set
	End Property
#End Region


#Region "neue Veschaften ReadOnly"
	<System.ComponentModel.Browsable(True), _
	System.ComponentModel.DefaultValue(False), _
	System.ComponentModel.Description("Textbox ReadOnly"), System.ComponentModel.Category("Galnelio")> _
	Public Shadows Property [ReadOnly]() As Boolean
		Get
			Return txtValue.ReadOnly
		End Get
		Set(ByVal value As Boolean)
			txtValue.ReadOnly = value
			' Setting ReadOnly also sets TabStop to the opposite value. Set TabStop after ReadOnly
			' to choose otherwise.
			TabStop = Not value
		End Set
	End Property
#End Region

#Region "neue Veschaften TabStop"
	<System.ComponentModel.Browsable(True), _
	System.ComponentModel.DefaultValue(False), _
	System.ComponentModel.Description("Textbox TabStop"), System.ComponentModel.Category("Galnelio")> _
	Public Shadows Property TabStop() As Boolean
		Get
			Return txtValue.TabStop
		End Get
		Set(ByVal value As Boolean)
			' Hides the inherited TabStop, so only the textbox's tab stop changes; the ReadOnly
			' setter also writes here.
			txtValue.TabStop = value
		End Set
	End Property
#End Region

#End Region

	Public Sub setFocusOnTextBox()
	End Sub

	Public Sub setBackColorTextbox(p_BackColor As Color)
		' Only the textbox background changes; both labels keep their own colours, and
		' getBackColorTextbox reads the same property back.
		txtValue.Backcolor = p_BackColor
	End Sub

	Public Function getBackColorTextbox() As Color
		Return txtValue.Backcolor
	End Function

	Private Sub setzeSichtbarkeit()
		' Covers every control in Me.Controls, including any added beyond the three named
		' children.
		For Each elem As Control In Me.Controls
			elem.Visible = m_visible
		Next elem
	End Sub

	Private Sub setzeLocationValue()
		' The description is placed first because the textbox and unit positions are both derived
		' from its location and width.
		Me.labDesc.Location = m_locationDesc
		' With LocationDesc (0,0), description width 200 and gap 10, the textbox X is 210; with
		' label height 23 and textbox height 20, Y is CInt(1.5), which rounds to 2. A textbox
		' taller than the label gets a negative Y.
		Me.txtValue.Location = New System.Drawing.Point(Me.labDesc.Location.X + m_locationValue + Me.labDesc.Width, CInt((Me.labDesc.Height - Me.txtValue.Height) / 2))
		' The unit sits directly after the textbox with no gap and always at Y 0; a textbox width
		' of 100 in the example above puts it at X 310.
		Me.labUnit.Location = New System.Drawing.Point((Me.txtValue.Location.X + Me.txtValue.Width), 0)
		' Width ends at the unit's right edge, 360 with a unit width of 50, and height is taken
		' from the unit label alone, so AllgemeineHoehe can be overridden here.
		Me.Size = New System.Drawing.Size(Me.labUnit.Location.X + Me.labUnit.Width, Me.labUnit.Height)
	End Sub

	Private Sub setzeLocationDesc()
		Me.labDesc.Location = m_locationDesc
	End Sub

	Private Sub setzeHoehe()
		' The control's height is set before the loop so that children the same height as the
		' control are not clipped.
		Me.Height = m_hoehe
		For Each elem As Control In Me.Controls
			elem.Height = m_hoehe
		Next elem
	End Sub

	Public Sub schreibeValue(strValue As String)
		Me.txtValue.Text = strValue
	End Sub


	'Button
	Private Sub ButtonStandard_Click(sender As Object, e As EventArgs) Handles labDesc.Click, txtValue.Click, labUnit.Click
		' Handles clicks on all three children, so clicking anywhere in the row raises one event.
		RaiseEvent Click(Me, New EventArgs())
	End Sub

	''' <summary>
	''' Has no Handles clause, so it runs only if attached with AddHandler.
	''' </summary>
	Private Sub getFocus(sender As Object, e As EventArgs)
		Me.setFocusOnTextBox()
	End Sub

	Private Sub labDesc_GotFocus(sender As Object, e As EventArgs) Handles labDesc.GotFocus
		' When either label gets focus, it hands off to setFocusOnTextBox, as the unit label
		' handler below also does.
		Me.setFocusOnTextBox()
	End Sub

	Private Sub labUnit_GotFocus(sender As Object, e As EventArgs) Handles labUnit.GotFocus
		Me.setFocusOnTextBox()
	End Sub

End Class
End Namespace
