' A TextBox for numbers that checks each keystroke, then on leaving the box clamps the value to
' its limits, rejects zero or empty input where configured, and colours itself by the result.
' KeyPress, LostFocus and GotFocus share the m_Error flag: KeyPress sets or clears it, LostFocus
' can only set it, and both focus handlers pick the error, highlight or default back colour from
' it. Messages go to the status monitor through three message objects built once in the
' constructor, so the same instances can later be reset, also when the box is hidden. The box adds
' itself to the language list on creation and removes itself on dispose.
#Region "Imports"

Imports System.ComponentModel
#End Region

Namespace Galnelio.Controls
	<DefaultEvent("TextChanged")> _
	Public Class TextBoxNumLanguage
		Inherits TextBox
		Implements Galnelio.Language.IControlMultiLanguage

#Region "Globale Variablen"
		''' <summary>
		''' Set by a rejected keystroke or by a failed zero or empty test; only an accepted
		''' keystroke clears it, so an error raised in LostFocus stays until the user types again.
		''' </summary>
		Protected Friend m_Error As Boolean = False
		''' <summary>
		''' These message objects are created once and reused, because resetStatusMonitorSub is
		''' given the same instance that setStatusMonitorSub raised earlier.
		''' </summary>
		Protected Friend msg_objZuKlein As Galnelio.Controls.StatusMonitor.Objekt
		Protected Friend msg_objZuGross As Galnelio.Controls.StatusMonitor.Objekt
		Protected Friend msg_objEingabe_Ueberpruefen As Galnelio.Controls.StatusMonitor.Objekt
#End Region

#Region "Sprache anpassen"
		''' <summary>
		''' Re-reads the current text into Value through the converter and writes it back with
		''' Decimal.ToString, which formats with the current culture; an empty box is left
		''' untouched.
		''' </summary>
		Public Overridable Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage
			If Not String.IsNullOrEmpty(Me.Text) Then
				If Me IsNot Nothing Then
					Me.Value = Galnelio.Helper.Converter.convertStringToDecimal(Me.Text, Me)
					Me.Text = Me.Value.ToString
				End If
			End If

		End Sub
		Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey
			Get
				Return String.Empty
			End Get
			Set(ByVal value As String)

			End Set
		End Property
#End Region

#Region "Konstruktor"

		Public Sub New()
			MyBase.New()

			'Status Monitor Objekte erzeugen.
			msg_objZuKlein = New Galnelio.Controls.StatusMonitor.Objekt(StatusMonitor.Message.EINGABE_PRUEFEN, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
			msg_objZuGross = New Galnelio.Controls.StatusMonitor.Objekt(StatusMonitor.Message.FALSCHEEINGABE_NUMMER_ZU_GROSS, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
			msg_objEingabe_Ueberpruefen = New Galnelio.Controls.StatusMonitor.Objekt(StatusMonitor.Message.EINGABE_PRUEFEN, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)

			' A new box accepts an empty value and zero until the designer sets otherwise.
			m_notEmpty = False
			m_ZeroIsAllowed = True
			' The maximum starts at its designer default (99999, DefaultValue below), which the designers leave out: at 0 every
			' count typed into a box without its own maximum was cut to 0 on leaving it (TextboxDescValueUnitConverterLanguage.LostFocus).
			m_MaxValue = 99999

			'Objekt machen
			m_value = 0

			' The default back colour is set first; the design branch below may replace it with a
			' fixed light grey.
			MyBase.BackColor = Style.Color.Textbox.getTextBoxDefaultBackColor()

			' With PVscout20Design the styled fore colour and large regular font are used,
			' otherwise black text on a light grey back colour.
			If PVscout20Design() = True Then
				Me.ForeColor = Style.Color.Textbox.getTextBoxDefaultForeColor
				Me.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
			Else
				Me.ForeColor = System.Drawing.Color.Black
				MyBase.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
			End If

			' Registration here is paired with the removal in UserControlDisposed, so the language
			' list does not keep disposed boxes.
			If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
				Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
			End If

		End Sub

		Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
			Get
				Return MyBase.BorderStyle
			End Get
			Set(ByVal value As System.Windows.Forms.BorderStyle)

			End Set
		End Property

#End Region


		<DefaultValue(GetType(Boolean), "False")> _
			   <Category("Galnelio")> _
			   <Browsable(True)> _
			   <Description("Muss ein Wert eingegeben werden")> _
		Public Property NotEmpty() As Boolean
			Get
				Return m_notEmpty
			End Get
			Set(ByVal value As Boolean)
				m_notEmpty = value
			End Set
		End Property

		Private m_notEmpty As Boolean

		<DefaultValue(GetType(Boolean), "False")> _
	   <Category("Galnelio")> _
	   <Browsable(True)> _
	   <Description("Gibt an ob ein Dezimaltrennzeichen erlaubt ist (false)")> _
		Public Property DecimalSeperatorAllowed() As Boolean
			Get
				Return m_decimalSeperatorAllowed
			End Get
			Set(ByVal value As Boolean)
				m_decimalSeperatorAllowed = value
			End Set
		End Property

		Private m_decimalSeperatorAllowed As Boolean

		<DefaultValue(GetType(Boolean), "False")> _
		 <Category("Galnelio")> _
		 <Browsable(True)> _
		 <Description("Gibt an ob ein Plus Minus erlaubt ist (false)")> _
		Public Property PlusMinusAllowed() As Boolean
			Get
				Return m_plusMinusAllowed
			End Get
			Set(ByVal value As Boolean)
				m_plusMinusAllowed = value
			End Set
		End Property

		Private m_plusMinusAllowed As Boolean

		''' <summary>
		''' Off by default; while it is off, LostFocus applies neither MinValue nor MaxValue.
		''' </summary>
		<DefaultValue(GetType(Boolean), "False")> _
			   <Category("Galnelio")> _
			   <Browsable(True)> _
			   <Description("Soll das Minimum/Maximum überprüft werden? LostFocus!")> _
		Public Property CheckMinMaxValue() As Boolean
			Get
				Return m_checkMinMaxValue
			End Get
			Set(ByVal value As Boolean)
				m_checkMinMaxValue = value
			End Set
		End Property

		Private m_checkMinMaxValue As Boolean

		''' <summary>
		''' The Boolean field would start as False, so the constructor sets it to True to match this
		''' designer default.
		''' </summary>
		<DefaultValue(GetType(Boolean), "True")> _
				   <Category("Galnelio")> _
				   <Browsable(True)> _
				   <Description("Ist die 0 ein gültiger Wert? LostFocus!")> _
		Public Property ZeroIsAllowed() As Boolean
			Get
				Return m_ZeroIsAllowed
			End Get
			Set(ByVal value As Boolean)
				m_ZeroIsAllowed = value
			End Set
		End Property

		Private m_ZeroIsAllowed As Boolean

		<DefaultValue(GetType(Decimal), "99999")> _
			   <Category("Galnelio")> _
			   <Browsable(True)> _
			   <Description("Maximum der Textbox!")> _
		Public Property MaxValue() As Decimal
			Get
				Return m_MaxValue
			End Get
			Set(ByVal Value As Decimal)
				m_MaxValue = Value
			End Set
		End Property

		Private m_MaxValue As Decimal

		<DefaultValue(GetType(Decimal), "0")> _
		   <Category("Galnelio")> _
		   <Browsable(True)> _
		   <Description("Minimum der Textbox!")> _
		Public Property MinValue() As Decimal
			Get
				Return m_MinValue
			End Get
			Set(ByVal Value As Decimal)
				m_MinValue = Value
			End Set
		End Property

		Private m_MinValue As Decimal

		Public Overrides Property Text() As String
			Get
				Return MyBase.Text
			End Get
			Set(ByVal value As String)
				MyBase.Text = value
			End Set
		End Property

		''' <summary>
		''' Value is kept apart from Text: typing and LostFocus change only Text, while setLanguage
		''' and outside callers set Value.
		''' </summary>
		<Browsable(False)> _
		Public Property Value() As Decimal
			Get
				Return m_value
			End Get
			Set(ByVal Value As Decimal)
				m_value = value
			End Set
		End Property

		Private m_value As Decimal

		Public Shadows Property Backcolor() As Color
			Get
				Return MyBase.BackColor
			End Get
			Set(ByVal value As Color)

			End Set
		End Property

#Region "Farben und Style integriert"
		''' <summary>
		''' Writes the base colour directly, the same route the event handlers use for their state
		''' colours.
		''' </summary>
		Public Sub setMyBaseForeColor(ByVal p_color As Color)
			MyBase.ForeColor = p_color
		End Sub

		Public Sub setMyBaseBackColor(ByVal p_color As Color)
			MyBase.BackColor = p_color
		End Sub
#End Region


#Region "Funktionsweise (Control Prinzip)"

#Region "textBoxNum"
		''' <summary>
		''' Prüft jede Eingabe, ob sie zu einer gültigen Zahl führt.
		''' </summary>
		''' <param name="sender">Object</param>
		''' <param name="e">KeyPressEventArgs</param>
		''' <remarks>Diese Funktion enthält die Prüfung der Eingabe!</remarks>
		Private Sub textBoxNum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
			Dim msg_objFalscheEingabe As StatusMonitor.Objekt

			' For masked subclasses with e-mail, communication number, postcode or text masks the
			' numeric check is skipped, so those keys are neither tested nor recoloured here.
			If TypeOf sender Is TextBoxMaskedLanguage Then
				If CType(sender, TextBoxMaskedLanguage).Maske = Galnelio.Globals.Enums.Maske.EmailAdresse Or CType(sender, TextBoxMaskedLanguage).Maske = Galnelio.Globals.Enums.Maske.KommunikationsNummer Or CType(sender, TextBoxMaskedLanguage).Maske = Galnelio.Globals.Enums.Maske.Postleitzahl Or CType(sender, TextBoxMaskedLanguage).Maske = Galnelio.Globals.Enums.Maske.Text Then
					Exit Sub
				End If
			End If

			' The helper judges the keystroke e against the current text; the cast of sender holds
			' because the handler only listens to this box's own KeyPress.
			If Not Galnelio.Helper.Tester.testNumericEingabe(CType(sender, TextBoxNumLanguage).Text, e, Me) Then
				m_Error = True

				' A new message object is built for each rejected key.
				msg_objFalscheEingabe = New StatusMonitor.Objekt(StatusMonitor.Message.FALSCHEEINGABE_NUMMER_STD, StatusMonitor.Farbe.TECHOK, StatusMonitor.Show.NOTALWAYS)
				StatusMonitor.EventHandling.setStatusMonitorSub(Me, msg_objFalscheEingabe)

				MyBase.BackColor = Style.Color.Textbox.getTextBoxErrorBackColor()
			Else
				m_Error = False

				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(100))

				MyBase.BackColor = Style.Color.Textbox.getTextBoxHighlightBackColor()
			End If

		End Sub
#End Region

#Region "textBoxNum_GotFocus"
		''' <summary>
		''' Focus ist nun auf dieser Textbox, Farbe je nach Fehlerzustand
		''' </summary>
		''' <param name="sender">Object</param>
		''' <param name="e">EventArgs</param>
		Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

			If m_Error Then
				'Farbzustand auf Fehler
				MyBase.BackColor = Style.Color.Textbox.getTextBoxErrorBackColor()
			Else
				'Farbzustand auf Hervorhebung
				MyBase.BackColor = Style.Color.Textbox.getTextBoxHighlightBackColor()
			End If

		End Sub
#End Region

#Region "textBoxNum_LostFocus"
		''' <summary>
		''' Prüft die Eingaben auf Min Max Grenzen, Null und leere Eingabe
		''' </summary>
		''' <param name="sender">Object</param>
		''' <param name="e">EventArgs</param>
		Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
			Dim d As Decimal
			Dim dNull As Decimal

			' Min Max Prüfung beginn
			If Me.CheckMinMaxValue Then
				' Both limit messages are cleared first, so a value now inside the limits removes
				' an earlier warning.
				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objZuKlein)
				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objZuGross)

				' Text that does not parse as Decimal skips both limits. Max is checked before
				' min, so if MinValue exceeds MaxValue the minimum wins: with MaxValue 10 and
				' MinValue 20, typing 15 becomes 10, then 20. With the default maximum, typing
				' 120000 becomes 99999 and raises the too-large message.
				If Decimal.TryParse(Me.Text, d) Then
					'Maximum Check.
					If d > Me.MaxValue Then
						d = Me.MaxValue

						Me.Text = d.ToString

						StatusMonitor.EventHandling.setStatusMonitorSub(Me, msg_objZuGross)
					End If

					'Minimum Check
					If d < Me.MinValue Then
						d = Me.MinValue

						Me.Text = d.ToString

						StatusMonitor.EventHandling.setStatusMonitorSub(Me, msg_objZuKlein)
					End If
				End If
			End If
			' Min Max Ende

			'Test auf Null.
			If Not Me.ZeroIsAllowed Then
				' Runs after clamping, so a value clamped to a minimum of 0 is also cleared: with
				' MinValue 0 and ZeroIsAllowed False, typing -5 becomes 0 and then an empty box
				' with the error flag set.
				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objEingabe_Ueberpruefen)

				If Decimal.TryParse(Me.Text, dNull) Then
					If dNull = 0 Then
						Me.Text = String.Empty

						StatusMonitor.EventHandling.setStatusMonitorSub(Me, msg_objEingabe_Ueberpruefen)

						m_Error = True
					End If
				End If
			End If

			'Test auf leere Eingabe.
			If Me.NotEmpty Then
				' This reset removes the message the zero test may just have raised, but a box
				' that test emptied is empty here and raises it again when NotEmpty is set.
				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objEingabe_Ueberpruefen)

				If Me.Text = String.Empty Then
					StatusMonitor.EventHandling.setStatusMonitorSub(Me, msg_objEingabe_Ueberpruefen)

					m_Error = True
				End If
			End If

			' m_Error is not cleared in this handler, so an error left by the last keystroke keeps
			' the error colour even when every check here passes.
			If m_Error Then
				'Fehlerfall
				MyBase.BackColor = Style.Color.Textbox.getTextBoxErrorBackColor()
			Else
				'Ok Fall
				MyBase.BackColor = Style.Color.Textbox.getTextBoxDefaultBackColor()
			End If

		End Sub
#End Region

#End Region

		Private Sub TextBoxNumLanguage_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

			' Hiding the box clears all three of its messages, so none stays on the monitor for a
			' box the user cannot see.
			If Not Me.Visible Then
				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objEingabe_Ueberpruefen)
				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objZuKlein)
				StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objZuGross)
			End If

		End Sub

		Private Sub UserControlDisposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
			' Counterpart to the registration in the constructor.
			If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
				Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
			End If
		End Sub

		Private Sub TextBoxNumLanguage_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
		End Sub

	End Class

End Namespace
