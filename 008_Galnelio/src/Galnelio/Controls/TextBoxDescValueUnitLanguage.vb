' Combines a description label (labDesc), an input text box (txtValue) and a unit label (labUnit)
' into one row-shaped WinForms control. Most properties pass straight through to one of the three
' children and keep no state here; the layout properties store a value in a field and then call
' setzeLocationValue, setzeLocationDesc, setzeHoehe or setzeSichtbarkeit to move, size or show the
' children. Child events are re-raised as this control's own Click, KeyPress, KeyDown, Changed and
' LostFocus events. On losing focus, e-mail and communication-number masks are validated, a
' status-monitor message is set or reset, and m_Error keeps the error back colour on the text box.
Namespace Galnelio.Controls

    ''' <summary>
    ''' DefaultEvent makes the designer create a Changed handler when the control is double-clicked,
    ''' and Changed fires on every text change of the inner text box.
    ''' </summary>
    <System.ComponentModel.DefaultEvent("Changed")> _
    Public Class TextBoxDescValueUnitLanguage

        'Definieren Sie das Ereignis.
        Public Event Click(ByVal p_sender As Object, ByVal e As System.EventArgs)
        Public Event LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        Public Event Changed(ByVal p_sender As Object, ByVal e As System.EventArgs)
        ''' <summary>
        ''' KeyPress and KeyDown pass the inner text box as sender and hand on the same event-args
        ''' object. Setting Handled in a handler therefore reaches the text box. Click, LostFocus
        ''' and Changed pass this control as sender instead.
        ''' </summary>
        Public Event KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Public Event GotFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        Public Event KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ''' <summary>
        ''' Set True by txtValue_LostFocus when the e-mail or communication-number check fails and
        ''' False when it passes. While True, the error back colour is applied again after LostFocus
        ''' is raised.
        ''' </summary>
        Private m_Error As Boolean
        Private m_gt As Boolean
        ''' <summary>
        ''' Stays Nothing until the first setTooltip call. prepareTooltip disposes the old instance
        ''' and creates a new one on every setTooltip call.
        ''' </summary>
        Protected m_tt As System.Windows.Forms.ToolTip

        ''' <summary>
        ''' The three AutoComplete properties read and write the inner text box directly. Nothing is
        ''' stored in this control.
        ''' </summary>
        Public Property AutoCompleteModeTextBox As System.Windows.Forms.AutoCompleteMode
            Get
                Return Me.txtValue.AutoCompleteMode
            End Get
            Set(ByVal value As System.Windows.Forms.AutoCompleteMode)
                Me.txtValue.AutoCompleteMode = value
            End Set
        End Property

        Public Property AutoCompleteSourceTextBox As System.Windows.Forms.AutoCompleteSource
            Get
                Return Me.txtValue.AutoCompleteSource
            End Get
            Set(ByVal value As System.Windows.Forms.AutoCompleteSource)
                Me.txtValue.AutoCompleteSource = value
            End Set
        End Property

        Public Property AutoCompleteCustomSourceTextBox As System.Windows.Forms.AutoCompleteStringCollection
            Get
                Return Me.txtValue.AutoCompleteCustomSource
            End Get
            Set(ByVal value As System.Windows.Forms.AutoCompleteStringCollection)
                Me.txtValue.AutoCompleteCustomSource = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows hides the inherited ForeColor, so code that holds this object as a plain Control
        ''' still reaches the base property. The getter reports the unit label's colour.
        ''' </summary>
        <System.ComponentModel.Browsable(True)> _
         <System.ComponentModel.Category("Galnelio")> _
         <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
         <System.ComponentModel.Description("Forecolor aller element")> _
        Public Shadows Property ForeColor As System.Drawing.Color
            Get
                Return Me.labUnit.ForeColor
            End Get
            Set(value As System.Drawing.Color)

            End Set
        End Property

        <System.ComponentModel.Browsable(True)> _
         <System.ComponentModel.Category("Galnelio")> _
         <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
         <System.ComponentModel.Description("Forecolor des  Txtelement")> _
        Public Property ForeColorTxt As System.Drawing.Color
            Get
                Return Me.txtValue.ForeColor
            End Get
            Set(value As System.Drawing.Color)

            End Set
        End Property

        ''' <summary>
        ''' Passed through to the inner text box. DefaultValue here only decides whether the
        ''' designer writes the value into the form code.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
          <System.ComponentModel.Browsable(True)> _
         <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
        <System.ComponentModel.Description("Galnelio fuer zahlen größer 0")> _
        Public Property GT As Boolean
            Get
                Return Me.txtValue.GT
            End Get
            Set(value As Boolean)
                Me.txtValue.GT = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
          <System.ComponentModel.Browsable(True)> _
         <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
        <System.ComponentModel.Description("Muss eine Zahl eingegeben werden")> _
        Public Property NotEmpty As Boolean
            Get
                Return Me.txtValue.NotEmpty
            End Get
            Set(value As Boolean)
                Me.txtValue.NotEmpty = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
         <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.DefaultValue(GetType(Windows.Forms.HorizontalAlignment), "Right")> _
        <System.ComponentModel.Description("Value Alignment")> _
        Public Property TextAlignment() As System.Windows.Forms.HorizontalAlignment
            Get
                Return Me.txtValue.TextAlign
            End Get
            Set(ByVal value As System.Windows.Forms.HorizontalAlignment)
                Me.txtValue.TextAlign = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
         <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.DefaultValue(GetType(Integer), "100")> _
        <System.ComponentModel.Description("MaxLength des Values")> _
        Public Property MaxLength() As Integer
            Get
                Return Me.txtValue.MaxLength
            End Get
            Set(ByVal value As Integer)
                Me.txtValue.MaxLength = value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the same text-box text as TextKeyValue and schreibeValue. Setting it
        ''' raises Changed through txtValue_TextChanged.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
                <System.ComponentModel.Browsable(True)> _
               <System.ComponentModel.DefaultValue(GetType(String), "")> _
              <System.ComponentModel.Description("Text (Value) der Textbox")> _
        Public Overloads Property Text As String
            Get
                Return Me.txtValue.Text
            End Get
            Set(ByVal value As String)
                Me.txtValue.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Only the text box is enabled or disabled. Both labels and this container keep their own
        ''' Enabled state.
        ''' </summary>
        <System.ComponentModel.Browsable(True)> _
         <System.ComponentModel.DefaultValue(GetType(Boolean), "True")> _
          <System.ComponentModel.Category("Galnelio")> _
        <System.ComponentModel.Description("Enable der Textbox")> _
        Public Property Enabled As Boolean
            Get
                Return Me.txtValue.Enabled
            End Get
            Set(ByVal value As Boolean)
                Me.txtValue.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' The getter reports the unit label's font, not the container's.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
        <System.ComponentModel.DefaultValue(GetType(Font), "Arial, 9")> _
        <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.Description("Font aller element")> _
        Public Overloads Property Font As System.Drawing.Font
            Get
                Return Me.labUnit.Font
            End Get
            Set(ByVal value As Font)
            End Set
        End Property

        ''' <summary>
        ''' The getter returns an empty string while labUnit is Nothing. The setter has no such
        ''' check and needs the label to exist. The value becomes the label text as given.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
             <System.ComponentModel.Browsable(True)> _
            <System.ComponentModel.DefaultValue(GetType(String), "kW")> _
        <System.ComponentModel.Description("Der TextKey fuer die Unit, wird nicht uebersetzt!")> _
     Public Property TextUnit As String
            Get
                If Me.labUnit IsNot Nothing Then
                    Return Me.labUnit.Text
                End If
                Return String.Empty
            End Get
            Set(value As String)
                Me.labUnit.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes txtValue.Text, the same text as Text. When txtValue is Nothing the
        ''' getter returns an empty string.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
            <System.ComponentModel.Browsable(True)> _
           <System.ComponentModel.DefaultValue(GetType(String), "1")> _
        <System.ComponentModel.Description("Der TextKey fuer das Value")> _
        Public Property TextKeyValue As String
            Get
                If Me.txtValue IsNot Nothing Then
                    Return Me.txtValue.Text
                End If
                Return String.Empty
            End Get
            Set(value As String)
                Me.txtValue.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Textschlüssel des Steuerelements selbst, den der Designer setzt; die Texte zeigen die
        ''' Beschriftungen über TextKeyDescription und TextUnit.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
        <System.ComponentModel.Browsable(True)> _
        Public Property TextKey As String

        ''' <summary>
        ''' Falls back to Maske.Text while txtValue is Nothing. The mask value decides whether
        ''' txtValue_LostFocus runs the e-mail or the communication-number check.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
            <System.ComponentModel.Browsable(True)> _
           <System.ComponentModel.DefaultValue(GetType(Globals.Enums.Maske), "Text")> _
        <System.ComponentModel.Description("Maske der Value")> _
        Public Overridable Property ValueMaske As Globals.Enums.Maske
            Get
                If Me.txtValue IsNot Nothing Then
                    Return Me.txtValue.Maske
                End If
                Return Globals.Enums.Maske.Text
            End Get
            Set(value As Globals.Enums.Maske)
                Me.txtValue.Maske = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
             <System.ComponentModel.Browsable(True)> _
            <System.ComponentModel.DefaultValue(GetType(Boolean), "false")> _
        <System.ComponentModel.Description("Wenn ja dann ist ausrichtung des Textes von Maske unabhangig")> _
        Public Property FreeTextAlignment As Boolean
            Get
                Return Me.txtValue.FreeTextAlignment
            End Get
            Set(value As Boolean)
                Me.txtValue.FreeTextAlignment = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
            <System.ComponentModel.Browsable(True)> _
            <System.ComponentModel.DefaultValue(GetType(Boolean), "false")> _
        <System.ComponentModel.Description("Ruft einen Wert ab, der angibt, ob der im Textfeld enthaltene Text schreibgeschützt ist, oder legt diesen fest.")> _
        Public Property [ReadOnly]() As Boolean
            Get
                Return Me.txtValue.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Me.txtValue.ReadOnly = value
            End Set
        End Property


        ''' <summary>
        ''' Read-only and not marked Browsable or given a category, unlike the properties around it.
        ''' It reports the text box's own setting.
        ''' </summary>
        Public ReadOnly Property ValueDecimalSeperatorAllowed() As Boolean
            Get
                Return Me.txtValue.DecimalSeperatorAllowed
            End Get
        End Property

        <System.ComponentModel.Category("Galnelio")> _
         <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
        <System.ComponentModel.Description("Gibt an ob ein Plus Minus erlaubt ist (false)")> _
        Public Property ValuePlusMinusAllowed() As Boolean
            Get
                Return Me.txtValue.PlusMinusAllowed
            End Get
            Set(ByVal value As Boolean)
                Me.txtValue.PlusMinusAllowed = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as the description label's TextKey, unlike TextUnit, which writes the unit
        ''' label's Text directly. The Editor attribute gives the property grid the
        ''' UIEditorAddTextKey editor.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
               <System.ComponentModel.Browsable(True)> _
           <System.ComponentModel.DefaultValue(GetType(String), "")> _
        <System.ComponentModel.Editor(GetType(Galnelio.Sprache.UIEditor.UIEditorAddTextKey), GetType(System.Drawing.Design.UITypeEditor))> _
        <System.ComponentModel.Description("Der TextKey fuer die Description")> _
        Public Property TextKeyDescription As String
            Get
                If Me.labDesc IsNot Nothing Then
                    Return Me.labDesc.TextKey
                End If
                Return String.Empty
            End Get
            Set(value As String)
                Me.labDesc.TextKey = value
            End Set
        End Property

        ''' <summary>
        ''' Changing the width moves the text box and the unit label through setzeLocationValue. For
        ''' example, with LocationDesc (0, 2), AbstandValue 10 and width 100, the text box starts at
        ''' X = 0 + 10 + 100 = 110.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
              <System.ComponentModel.Browsable(True)> _
               <System.ComponentModel.DefaultValue(GetType(Integer), "0")> _
        <System.ComponentModel.Description("Laenge der Textbox der Description")> _
        Public Property WidthDescription As Integer
            Get
                If Me.labDesc IsNot Nothing Then
                    Return Me.labDesc.Width
                End If
                Return 0
            End Get
            Set(value As Integer)
                Me.labDesc.Width = value
                setzeLocationValue()
            End Set
        End Property

        ''' <summary>
        ''' Only the overall control width changes, because nothing sits to the right of the unit
        ''' label. With the text box at X 110 and width 100, the unit starts at 210, and a unit
        ''' width of 50 makes the control 260 wide.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
              <System.ComponentModel.Browsable(True)> _
               <System.ComponentModel.DefaultValue(GetType(Integer), "50")> _
        <System.ComponentModel.Description("Laenge der Textbox der Value")> _
        Public Property WidthUnit As Integer
            Get
                If Me.labUnit IsNot Nothing Then
                    Return Me.labUnit.Width
                End If
                Return 0
            End Get
            Set(value As Integer)
                Me.labUnit.Width = value
                setzeLocationValue()
            End Set
        End Property

        ''' <summary>
        ''' The unit label moves with the text box's right edge, and the control is resized by
        ''' setzeLocationValue.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
              <System.ComponentModel.Browsable(True)> _
             <System.ComponentModel.DefaultValue(GetType(Integer), "100")> _
        <System.ComponentModel.Description("Laenge der Textbox der Value")> _
        Public Property WidthValue As Integer
            Get
                If Me.txtValue IsNot Nothing Then
                    Return Me.txtValue.Width
                End If
                Return 0
            End Get
            Set(value As Integer)
                Me.txtValue.Width = value
                setzeLocationValue()
            End Set
        End Property

        ''' <summary>
        ''' setzeHoehe applies this height only to TextBoxMaskedLanguage children. Every other child
        ''' is set to 21.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
             <System.ComponentModel.Browsable(True)> _
            <System.ComponentModel.DefaultValue(GetType(Integer), "16")> _
        <System.ComponentModel.Description("die Hoehe aller drei Elmente")> _
        Public Property AllgemeineHoehe As Integer
            Get
                Return m_hoehe
            End Get
            Set(ByVal value As Integer)
                m_hoehe = value
                setzeHoehe()
            End Set
        End Property
        ''' <summary>
        ''' setzeLocationValue can overwrite this with 23 when the description label is not taller
        ''' than the text box. A value set through AllgemeineHoehe can then be replaced by the next
        ''' width or spacing change.
        ''' </summary>
        Private m_hoehe As Integer

        ''' <summary>
        ''' Only the description label moves here. The text box and unit label keep their places
        ''' until setzeLocationValue runs, for example after a width or AbstandValue change, which
        ''' applies this point again.
        ''' </summary>
        <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "0, 2")> _
    <System.ComponentModel.Description("Position der Description")> _
        Public Property LocationDesc As Point
            Get
                Return m_locationDesc
            End Get
            Set(ByVal value As Point)
                m_locationDesc = value
                setzeLocationDesc()
            End Set
        End Property
        Private m_locationDesc As Point

        ''' <summary>
        ''' Horizontal gap between the right edge of the description label and the text box, held in
        ''' m_locationValue.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
              <System.ComponentModel.Browsable(True)> _
             <System.ComponentModel.DefaultValue(GetType(Integer), "10")> _
        <System.ComponentModel.Description("Abstand von Descrition zum Value")> _
        Public Property AbstandValue As Integer
            Get
                Return m_locationValue
            End Get
            Set(ByVal value As Integer)
                m_locationValue = value
                setzeLocationValue()
            End Set
        End Property
        Private m_locationValue As Integer

        ''' <summary>
        ''' Stores the flag and sets Visible on each child through setzeSichtbarkeit. The
        ''' container's own visibility is not touched. The getter returns the stored flag, not the
        ''' children's current state.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
              <System.ComponentModel.Browsable(True)> _
             <System.ComponentModel.DefaultValue(GetType(Boolean), "true")> _
        <System.ComponentModel.Description("Sichtbarkeit")> _
        Public Property Visible() As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                m_visible = value
                setzeSichtbarkeit()
            End Set
        End Property
        Private m_visible As Boolean


        ''' <summary>
        ''' This and the three limit properties below are passed through to the text box. This
        ''' control's own LostFocus handler checks only the e-mail and communication-number masks.
        ''' </summary>
        <System.ComponentModel.Category("Galnelio")> _
           <System.ComponentModel.Browsable(True)> _
          <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
        <System.ComponentModel.Description("Soll das Minimum/Maximum überprüft werden? LostFocus!")> _
        Public Overridable Property CheckMinMaxValue As Boolean
            Get
                Return Me.txtValue.CheckMinMaxValue
            End Get
            Set(value As Boolean)
                Me.txtValue.CheckMinMaxValue = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
           <System.ComponentModel.Browsable(True)> _
          <System.ComponentModel.DefaultValue(GetType(Boolean), "True")> _
        <System.ComponentModel.Description("Ist die 0 ein gültiger Wert? LostFocus!")> _
        Public Overridable Property ZeroIsAllowed As Boolean
            Get
                Return Me.txtValue.ZeroIsAllowed
            End Get
            Set(value As Boolean)
                Me.txtValue.ZeroIsAllowed = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
        <System.ComponentModel.Browsable(True)> _
             <System.ComponentModel.DefaultValue(GetType(Decimal), "99999")> _
        <System.ComponentModel.Description("Maximum der Textbox!")> _
        Public Overridable Property MaxValue As Decimal
            Get
                Return Me.txtValue.MaxValue
            End Get
            Set(value As Decimal)
                Me.txtValue.MaxValue = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
             <System.ComponentModel.Browsable(True)> _
            <System.ComponentModel.DefaultValue(GetType(Decimal), "0")> _
        <System.ComponentModel.Description("Minimum der Textbox!")> _
        Public Overridable Property MinValue As Decimal
            Get
                Return Me.txtValue.MinValue
            End Get
            Set(value As Decimal)
                Me.txtValue.MinValue = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
           <System.ComponentModel.Browsable(True)> _
          <System.ComponentModel.DefaultValue(GetType(Char), "*")> _
      <System.ComponentModel.Description("Zeichen fuer die Password Eingabe")> _
      Public Property PasswordChar As Char
            Get
                Return Me.txtValue.PasswordChar
            End Get
            Set(value As Char)
                Me.txtValue.PasswordChar = value
            End Set
        End Property

        <System.ComponentModel.Category("Galnelio")> _
             <System.ComponentModel.Browsable(True)> _
            <System.ComponentModel.DefaultValue(GetType(Boolean), "false")> _
        <System.ComponentModel.Description("Soll Passwordchar verwendet werden")> _
        Public Property UseSystemPasswordChar() As Boolean
            Get
                Return Me.txtValue.UseSystemPasswordChar
            End Get
            Set(ByVal Value As Boolean)
                Me.txtValue.UseSystemPasswordChar = Value
            End Set
        End Property


        ''' <summary>
        ''' Text made of only spaces counts as not empty here, whereas the getValueAs functions trim
        ''' before parsing.
        ''' </summary>
        Public Function isNullOrEmtpy() As Boolean
            Return String.IsNullOrEmpty(Me.txtValue.Text)
        End Function

        Public Sub setFocusOnTextBox()
            Me.txtValue.Focus()
        End Sub


        ''' <summary>
        ''' The colour is applied through the text box's setMyBaseBackColor method, which the
        ''' LostFocus handler also uses for the error and default colours.
        ''' </summary>
        Public Sub setBackColorTextbox(ByVal p_BackColor As System.Drawing.Color)
            Me.txtValue.setMyBaseBackColor(p_BackColor)
        End Sub

        Public Function getBackColorTextbox() As System.Drawing.Color
            Return Me.txtValue.Backcolor
        End Function

        ''' <summary>
        ''' Walks every direct child in Me.Controls, so any control added to this container later is
        ''' shown or hidden together with the three built-in ones.
        ''' </summary>
        Private Sub setzeSichtbarkeit()

            For Each ctrl As System.Windows.Forms.Control In Me.Controls
                ctrl.Visible = m_visible
            Next

        End Sub

        ''' <summary>
        ''' Lays out the row from left to right and then resizes the container to fit it. Subclasses
        ''' may override this, and each width or spacing setter calls it.
        ''' </summary>
        Protected Overridable Sub setzeLocationValue()
            ' When the text box is as tall as or taller than the description label, m_hoehe is
            ' reset to 23 before any positions are computed.
            If (Me.labDesc.Height - Me.txtValue.Height) <= 0 Then
                m_hoehe = 23
                setzeHoehe()
            End If

            Me.labDesc.Location = m_locationDesc
            ' Y centres the text box on the label. CInt rounds halves to even: a height gap of 5
            ' gives 2.5 and Y 2, a gap of 7 gives 3.5 and Y 4, and a gap of 10 gives Y 5.
            Me.txtValue.Location = New System.Drawing.Point(Me.labDesc.Location.X + m_locationValue + Me.labDesc.Width, CInt((Me.labDesc.Height - Me.txtValue.Height) / 2))

            ' The unit label follows the text box directly, with no gap, at Y 0.
            Me.labUnit.Location = New System.Drawing.Point(Me.txtValue.Location.X + Me.txtValue.Width, 0)
            With Me
                ' Width runs to the right edge of the unit label. Height is the unit label's
                ' height.
                .Size = New System.Drawing.Size(Me.labUnit.Location.X + Me.labUnit.Width, Me.labUnit.Height)
            End With
        End Sub

        ''' <summary>
        ''' Only the description label moves. setzeLocationValue is not called, so the other two
        ''' children stay where they are.
        ''' </summary>
        Private Sub setzeLocationDesc()
            Me.labDesc.Location = m_locationDesc
        End Sub

        ''' <summary>
        ''' Heights are assigned by child type. Resizing the container is left to
        ''' setzeLocationValue.
        ''' </summary>
        Private Sub setzeHoehe()
            For Each ctrl As System.Windows.Forms.Control In Me.Controls
                If TypeOf ctrl Is TextBoxMaskedLanguage Then
                    ctrl.Height = m_hoehe
                Else
                    ctrl.Height = 21
                End If
            Next

        End Sub

        ''' <summary>
        ''' Same effect as setting Text. Changed is raised when the text differs.
        ''' </summary>
        Public Sub schreibeValue(ByVal strValue As String)
            Me.txtValue.Text = strValue
        End Sub

        ''' <summary>
        ''' Parses the trimmed text with the current culture and integer number styles. For example,
        ''' " 42 " gives 42, while "12.5", an empty text or a value beyond Integer range returns
        ''' p_DefaultValue.
        ''' </summary>
        Public Function getValueAsInteger(Optional ByVal p_DefaultValue As Integer = 0) As Integer

            Dim result As Integer = 0

            If Integer.TryParse(Trim(Me.txtValue.Text), result) Then
                Return result
            Else
                Return p_DefaultValue
            End If
        End Function

        ''' <summary>
        ''' Parsing uses the current culture. Under a culture with a comma as decimal separator,
        ''' "1,5" yields 1.5. Text that cannot be parsed returns p_DefaultValue.
        ''' </summary>
        Public Function getValueAsSingle(Optional ByVal p_DefaultValue As Single = 0) As Single

            Dim result As Single = 0

            If Single.TryParse(Trim(Me.txtValue.Text), result) Then
                Return result
            Else
                Return p_DefaultValue
            End If
        End Function

        ''' <summary>
        ''' Same pattern as getValueAsSingle with Double precision. Unparseable text, including
        ''' empty text, returns p_DefaultValue.
        ''' </summary>
        Public Function getValueAsDouble(Optional ByVal p_DefaultValue As Double = 0) As Double

            Dim result As Double = 0

            If Double.TryParse(Trim(Me.txtValue.Text), result) Then
                Return result
            Else
                Return p_DefaultValue
            End If
        End Function

        ''' <summary>
        ''' Decimal.TryParse accepts a sign, group and decimal separators of the current culture.
        ''' Anything else, such as letters, returns p_DefaultValue.
        ''' </summary>
        Public Function getValueAsDecimal(Optional ByVal p_DefaultValue As Decimal = 0) As Decimal

            Dim result As Decimal = 0

            If Decimal.TryParse(Trim(Me.txtValue.Text), result) Then
                Return result
            Else
                Return p_DefaultValue
            End If

        End Function

        ''' <summary>
        ''' Handles clicks on all three children. Click is raised with this control as sender, and
        ''' then the text box gets focus, so clicking either label moves the cursor into the input.
        ''' </summary>
        Private Sub ButtonStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labDesc.Click, labUnit.Click, txtValue.Click
            RaiseEvent Click(Me, New EventArgs)
            Me.setFocusOnTextBox()
        End Sub

        Private Sub txtValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.setFocusOnTextBox()
            RaiseEvent GotFocus(sender, e)
            If m_Error Then
                Me.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor)
            End If
        End Sub

        Private Sub txtValue_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtValue.KeyPress
            RaiseEvent KeyPress(sender, e)
        End Sub

        Private Sub txtValue_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtValue.KeyDown
            RaiseEvent KeyDown(sender, e)
        End Sub


        ''' <summary>
        ''' Runs the mask-specific check first, then raises LostFocus. The mask holds a single
        ''' value, so at most one of the two checks runs. For any other mask, m_Error keeps its
        ''' previous value.
        ''' </summary>
        Private Sub txtValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.LostFocus
            Dim tmpEmail As Galnelio.Controls.StatusMonitor.Objekt
            Dim tmpNummer As Galnelio.Controls.StatusMonitor.Objekt
            If Me.txtValue.Maske = Globals.Enums.Maske.EmailAdresse Then
                If Not Galnelio.Helper.Tester.testEmailEingabe(Me.txtValue.Text) Then
                    m_Error = True
                    ' Builds the status-monitor entry for a wrong e-mail address and sets it
                    ' against this control. The text box then turns to the error colour.
                    tmpEmail = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.FALSCHEEINGABE_EMAIL_STD, Galnelio.Controls.StatusMonitor.Farbe.TECHOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                    StatusMonitor.EventHandling.setStatusMonitorSub(Me, tmpEmail)
                    Me.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
                Else
                    m_Error = False
                    ' A valid entry clears the message through the channel of the same e-mail
                    ' message, so only that channel's entry for this control is removed.
                    StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(Galnelio.Controls.StatusMonitor.Message.FALSCHEEINGABE_EMAIL_STD.Channel))
                    Me.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor())
                End If
            End If
            If Me.txtValue.Maske = Globals.Enums.Maske.KommunikationsNummer Then
                If Not Galnelio.Helper.Tester.testKommunikatioinsNummerEingabe(Me.txtValue.Text) Then
                    m_Error = True
                    ' Same flow as the e-mail branch, using the communication-number message and
                    ' its channel.
                    tmpNummer = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.FALSCHEEINGABE_KOMMUNIKATIONSNUMMER_STD, Galnelio.Controls.StatusMonitor.Farbe.TECHOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                    StatusMonitor.EventHandling.setStatusMonitorSub(Me, tmpNummer)
                    Me.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
                Else
                    m_Error = False
                    StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(Galnelio.Controls.StatusMonitor.Message.FALSCHEEINGABE_KOMMUNIKATIONSNUMMER_STD.Channel))
                    Me.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor())
                End If
            End If
            ' LostFocus is raised before the error colour is applied again. If a handler changes
            ' the back colour, the error colour still ends up on the text box while m_Error is
            ' True.
            RaiseEvent LostFocus(Me, e)
            If m_Error Then
                Me.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
            End If
        End Sub

        ''' <summary>
        ''' Raised for every text change, whether from typing or from Text, TextKeyValue or
        ''' schreibeValue.
        ''' </summary>
        Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
            RaiseEvent Changed(Me, e)
        End Sub

        ''' <summary>
        ''' The same tooltip text is used for all three children.
        ''' </summary>
        Public Sub setTooltip(p_text As String)
            prepareTooltip()
            m_tt.SetToolTip(Me.txtValue, p_text)
            m_tt.SetToolTip(Me.labDesc, p_text)
            m_tt.SetToolTip(Me.labUnit, p_text)
        End Sub

        ''' <summary>
        ''' Each child gets its own text. Passing an empty string for one child leaves that child
        ''' without a visible tip.
        ''' </summary>
        Public Sub setTooltip(p_text_Desc As String, p_text_Value As String, p_text_Unit As String)
            prepareTooltip()
            m_tt.SetToolTip(Me.labDesc, p_text_Desc)
            m_tt.SetToolTip(Me.txtValue, p_text_Value)
            m_tt.SetToolTip(Me.labUnit, p_text_Unit)
        End Sub

        ''' <summary>
        ''' The old ToolTip is disposed before a new one is made, so repeated setTooltip calls do
        ''' not pile up instances. The delays are in milliseconds: the tip shows after 500, hides
        ''' after 10000, and reappears after 200 when moving between children. ShowAlways shows tips
        ''' even when the form is not active.
        ''' </summary>
        Private Sub prepareTooltip()
            If m_tt IsNot Nothing Then m_tt.Dispose()
            m_tt = New System.Windows.Forms.ToolTip
            With m_tt
                .AutoPopDelay = 10000
                .InitialDelay = 500
                .ReshowDelay = 200
                .ShowAlways = True
                .UseAnimation = True
            End With
        End Sub

        ''' <summary>
        ''' Clears all texts but keeps the ToolTip instance. The next setTooltip replaces it through
        ''' prepareTooltip anyway.
        ''' </summary>
        Public Sub removeTooltip()
            If m_tt IsNot Nothing Then m_tt.RemoveAll()
        End Sub

    End Class

End Namespace
