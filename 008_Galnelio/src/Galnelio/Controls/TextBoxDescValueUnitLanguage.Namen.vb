' Maps the many property names that screen designers and callers write onto the control's own
' settings. Most members here have no storage of their own and forward to another property, often
' through a chain, so several names share one value: Mask and Format pass through Maske to
' ValueMaske, DescText through TextDesc to TextKeyDescription. The remaining members are
' auto-implemented and only keep what is assigned. Value and getValue read the stored value text
' as a Decimal in the current culture, while SetValue stores text unchanged. Every property
' carries Browsable(False), which keeps it out of the designer's property grid.
Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class TextBoxDescValueUnitLanguage

        ''' <summary>
        ''' Has no field of its own; both accessors pass through to AutoCompleteModeTextBox, so
        ''' reading returns whatever that property currently holds.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AutoCompleteMode As System.Windows.Forms.AutoCompleteMode
            Get
                Return Me.AutoCompleteModeTextBox
            End Get
            Set(ByVal value As System.Windows.Forms.AutoCompleteMode)
                Me.AutoCompleteModeTextBox = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as AutoCompleteMode: the value lives only in AutoCompleteSourceTextBox.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AutoCompleteSource As System.Windows.Forms.AutoCompleteSource
            Get
                Return Me.AutoCompleteSourceTextBox
            End Get
            Set(ByVal value As System.Windows.Forms.AutoCompleteSource)
                Me.AutoCompleteSourceTextBox = value
            End Set
        End Property

        ''' <summary>
        ''' WidthDesc, DescriptionWidth and DescWidth (through WidthDesc) all end in
        ''' WidthDescription, so the last assignment to any of them is what all three return.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property WidthDesc As Integer
            Get
                Return Me.WidthDescription
            End Get
            Set(ByVal value As Integer)
                Me.WidthDescription = value
            End Set
        End Property

        ''' <summary>
        ''' Second direct name for WidthDescription; setting 120 here makes WidthDesc and DescWidth
        ''' return 120 as well.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionWidth As Integer
            Get
                Return Me.WidthDescription
            End Get
            Set(ByVal value As Integer)
                Me.WidthDescription = value
            End Set
        End Property

        ''' <summary>
        ''' Forwards to WidthUnit; no width of its own is kept.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UnitWidth As Integer
            Get
                Return Me.WidthUnit
            End Get
            Set(ByVal value As Integer)
                Me.WidthUnit = value
            End Set
        End Property

        ''' <summary>
        ''' One of four names, with TextDesc, Description and Beschriftung, that write
        ''' TextKeyDescription directly; DescriptionText and DescText reach it through TextDesc.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextDescription As String
            Get
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        ''' <summary>Ob der Wert bearbeitet werden darf (das Gegenteil von ReadOnly).</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AllowEdit As Boolean
            Get
                ' Inverted mapping: AllowEdit True means ReadOnly False, and the setter stores the
                ' negation, so reading back always returns the value that was set.
                Return Not Me.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Me.ReadOnly = Not value
            End Set
        End Property

        ''' <summary>
        ''' Auto-implemented: it keeps the assigned flag, and its setter changes no other property.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property NoBorder As Boolean

        ''' <summary>Der Text im Wertfeld, wie TextValue.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueString As String
            Get
                ' ValueString and ValueText both go through TextValue into TextKeyValue without
                ' converting the text.
                Return Me.TextValue
            End Get
            Set(ByVal value As String)
                Me.TextValue = value
            End Set
        End Property

        ''' <summary>
        ''' Spacing and RowHeight are auto-implemented numbers; assigning them moves or resizes
        ''' nothing by itself.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Spacing As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property RowHeight As Integer

        ''' <summary>Die Breite des Wertfelds, wie WidthValue.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextBoxWidth As Integer
            Get
                ' Shares WidthValue with ValueWidth, so the two names always report the same
                ' width.
                Return Me.WidthValue
            End Get
            Set(ByVal value As Integer)
                Me.WidthValue = value
            End Set
        End Property

        ''' <summary>
        ''' GroupSeparator and DescriptionAutoSize below only store the assigned flags; neither is
        ''' read by the Value parsing here.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property GroupSeparator As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionAutoSize As Boolean

        ''' <summary>Die Beschreibung, wie TextDesc.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionText As String
            Get
                ' Goes through TextDesc, which forwards again, so setting DescriptionText to
                ' "Breite" makes Description and Beschriftung return "Breite" too.
                Return Me.TextDesc
            End Get
            Set(ByVal value As String)
                Me.TextDesc = value
            End Set
        End Property

        ''' <summary>Der Text im Wertfeld, wie TextValue.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueText As String
            Get
                ' Third name for the value text, identical in effect to ValueString.
                Return Me.TextValue
            End Get
            Set(ByVal value As String)
                Me.TextValue = value
            End Set
        End Property

        ''' <summary>Abstand der Beschreibung, wie AbstandDesc.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AbstandDescription As Integer
            Get
                ' Two steps deep: AbstandDesc hands the number on to the auto-implemented
                ' AbstandBeschreibung, where it is finally kept.
                Return Me.AbstandDesc
            End Get
            Set(ByVal value As Integer)
                Me.AbstandDesc = value
            End Set
        End Property

        ''' <summary>Hintergrund der Beschreibung.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionBackColor As System.Drawing.Color
            Get
                ' Works on the labDesc child, not on this control, so it colours only the
                ' description label and leaves the control's own BackColor as it was.
                Return Me.labDesc.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.labDesc.BackColor = value
            End Set
        End Property

        ''' <summary>Schriftfarbe der Beschreibung.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionForeColor As System.Drawing.Color
            Get
                ' Sets labDesc's ForeColor; ColorDesc instead sets this control's ForeColor, so
                ' the two can hold different colours.
                Return Me.labDesc.ForeColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.labDesc.ForeColor = value
            End Set
        End Property

        ''' <summary>
        ''' ValueOnly, WordWrap and ValueAlignRight are plain stored flags; ValueAlignRight is
        ''' independent of TextAlign.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueOnly As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property WordWrap As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueAlignRight As Boolean

        ''' <summary>
        ''' Keeps the tooltip text only; unlike TextBox.setToolTip, assigning it creates no ToolTip
        ''' object.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextToolTip As String

        ''' <summary>
        ''' Stored height only; it does not change the control's Height.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextBoxHeight As Integer

        ''' <summary>
        ''' Stored step size; it alters neither MaxValue, MinValue nor the value text.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Increment As Decimal

        ''' <summary>
        ''' AutoAlign, AllowTranslation and FrameColor are auto-implemented and keep what is
        ''' assigned.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AutoAlign As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property AllowTranslation As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property FrameColor As System.Drawing.Color

        ''' <summary>
        ''' Auto-implemented, so the flag reflects only assignments to it.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UserEnteredValue As Boolean

        ''' <summary>
        ''' A stored point; setting it does not move the value field.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property LocationValue As System.Drawing.Point

        ''' <summary>
        ''' Kept apart from TextKeyDescription: setting it leaves the description key unchanged.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionLanguageText As String

        <System.ComponentModel.Browsable(False)> _
        Public Property TextDesc As String
            Get
                ' TextDesc is itself a forwarding name, which is why DescText and DescriptionText,
                ' routed through it, land in TextKeyDescription too.
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        ''' <summary>
        ''' Der Text im Wertfeld, wie TextKeyValue.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextValue As String
            Get
                ' ValueString and ValueText arrive here, while Value, KeyValue and SetValue write
                ' TextKeyValue directly, so all of them share one string.
                Return Me.TextKeyValue
            End Get
            Set(ByVal value As String)
                Me.TextKeyValue = value
            End Set
        End Property

        ''' <summary>
        ''' Der Wert im Wertfeld als Zahl (der Text TextKeyValue in der aktuellen Kultur; ein Text,
        ''' der keine Zahl ist, gilt als 0). Gesetzt wird eine Zahl oder ein Text (die Designer setzen "").
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As Object
            Get
                Dim zahl As Decimal
                ' TryParse reads in the current culture and leaves zahl at 0 when parsing fails,
                ' so "" or "abc" give 0 instead of an error; under a German culture "2,5" gives
                ' 2.5.
                Decimal.TryParse(Me.TextKeyValue, zahl)
                ' The Decimal leaves boxed as Object; that property type lets designers assign ""
                ' while reading still yields a number.
                Return zahl
            End Get
            Set(ByVal value As Object)
                ' CStr formats a number in the current culture, so 2.5D becomes "2,5" under German
                ' settings and reads back through the getter as 2.5; a string is stored as given.
                Me.TextKeyValue = CStr(value)
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextAlign As System.Windows.Forms.HorizontalAlignment
            Get
                ' Forwards to TextAlignment; ValueAlignRight is a separate stored flag and does
                ' not follow this setting.
                Return Me.TextAlignment
            End Get
            Set(ByVal value As System.Windows.Forms.HorizontalAlignment)
                Me.TextAlignment = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueMask As Globals.Enums.Maske
            Get
                ' ValueMask, Maske, Mask and Format all resolve to ValueMaske, the last two by way
                ' of Maske.
                Return Me.ValueMaske
            End Get
            Set(ByVal value As Globals.Enums.Maske)
                Me.ValueMaske = value
            End Set
        End Property

        ''' <summary>
        ''' Pflichtfeld: wie NotEmpty.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Obligatory As Boolean
            Get
                ' No separate field, so Obligatory and NotEmpty can never disagree.
                Return Me.NotEmpty
            End Get
            Set(ByVal value As Boolean)
                Me.NotEmpty = value
            End Set
        End Property

        ''' <summary>
        ''' Die Schriftfarbe des Wertfelds, wie ForeColorTxt.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ColorValue As System.Drawing.Color
            Get
                ' ColorValue and ValueForeColor are two names for ForeColorTxt, the value field's
                ' text colour.
                Return Me.ForeColorTxt
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.ForeColorTxt = value
            End Set
        End Property

        ''' <summary>
        ''' Die Schriftfarbe der Beschriftungen, wie ForeColor.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ColorDesc As System.Drawing.Color
            Get
                ' Targets this control's own ForeColor, not labDesc.ForeColor, which
                ' DescriptionForeColor sets.
                Return Me.ForeColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.ForeColor = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Maske As Globals.Enums.Maske
            Get
                ' Direct name for ValueMaske and the middle link for Mask and Format.
                Return Me.ValueMaske
            End Get
            Set(ByVal value As Globals.Enums.Maske)
                Me.ValueMaske = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueWidth As Integer
            Get
                ' Same storage as TextBoxWidth: both read and write WidthValue.
                Return Me.WidthValue
            End Get
            Set(ByVal value As Integer)
                Me.WidthValue = value
            End Set
        End Property

        ''' <summary>
        ''' Der größte erlaubte Wert, wie MaxValue.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Maximum As Decimal
            Get
                ' Maximum and Minimum forward to MaxValue and MinValue without comparing them;
                ' setting one leaves the other as it was.
                Return Me.MaxValue
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Description As String
            Get
                ' Another direct name for TextKeyDescription.
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueForeColor As System.Drawing.Color
            Get
                ' Duplicate of ColorValue: assigning either changes what both return.
                Return Me.ForeColorTxt
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.ForeColorTxt = value
            End Set
        End Property


        ''' <summary>
        ''' ActualHeight, AdjustedHeight, ValueHeight, LineHeight and ControlHeight are five
        ''' independent stored numbers; none resizes the control or feeds another.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ActualHeight As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property AdjustedHeight As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueHeight As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property LineHeight As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property ControlHeight As Integer

        ''' <summary>
        ''' AdditionalWidth and NextControlOnEnter only keep their assigned values.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AdditionalWidth As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property NextControlOnEnter As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property Mask As Globals.Enums.Maske
            Get
                ' Goes through Maske instead of ValueMaske directly, so the value takes two
                ' forwarding steps but ends in the same place.
                Return Me.Maske
            End Get
            Set(ByVal value As Globals.Enums.Maske)
                Me.Maske = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Format As Globals.Enums.Maske
            Get
                ' Identical in effect to Mask.
                Return Me.Maske
            End Get
            Set(ByVal value As Globals.Enums.Maske)
                Me.Maske = value
            End Set
        End Property

        ''' <summary>
        ''' Stored string; it does not change TextKeyDescription or TextKeyValue.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Language As String

        <System.ComponentModel.Browsable(False)> _
        Public Property KeyValue As String
            Get
                ' Writes TextKeyValue directly, bypassing TextValue, with the same result.
                Return Me.TextKeyValue
            End Get
            Set(ByVal value As String)
                Me.TextKeyValue = value
            End Set
        End Property

        ''' <summary>
        ''' KeyUnique and AutoSelect are auto-implemented and keep what is assigned.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property KeyUnique As String

        <System.ComponentModel.Browsable(False)> _
        Public Property AutoSelect As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property UnitText As String
            Get
                ' UnitText and Unit both forward to TextUnit.
                Return Me.TextUnit
            End Get
            Set(ByVal value As String)
                Me.TextUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property DescText As String
            Get
                ' Forwards to TextDesc and thus, one step further, to TextKeyDescription.
                Return Me.TextDesc
            End Get
            Set(ByVal value As String)
                Me.TextDesc = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property DescWidth As Integer
            Get
                ' Forwards to WidthDesc and thus to WidthDescription.
                Return Me.WidthDesc
            End Get
            Set(ByVal value As Integer)
                Me.WidthDesc = value
            End Set
        End Property

        ''' <summary>
        ''' Auto-implemented; MaxDecimalPlaces writes here, and neither is used by how Value parses
        ''' or CStr formats the number.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DecimalPlaces As Integer

        ''' <summary>
        ''' AutoEllipsis, PasswordCharacter, Length and TextNeutralwert below only keep the values
        ''' assigned.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AutoEllipsis As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property PasswordCharacter As Char

        <System.ComponentModel.Browsable(False)> _
        Public Property Length As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property TextNeutralwert As String

        <System.ComponentModel.Browsable(False)> _
        Public Property Minimum As Decimal
            Get
                ' Forwards to MinValue; see Maximum for the paired bound.
                Return Me.MinValue
            End Get
            Set(ByVal value As Decimal)
                Me.MinValue = value
            End Set
        End Property

        ''' <summary>
        ''' Stored colour only; assigning it does not recolour the field.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ErrorBackColor As System.Drawing.Color

        ''' <summary>Ein negativer Wert darf eingegeben werden, wie ValuePlusMinusAllowed.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AllowNegative As Boolean
            Get
                ' Forwards to ValuePlusMinusAllowed; Value's parsing accepts a leading minus
                ' regardless of this flag.
                Return Me.ValuePlusMinusAllowed
            End Get
            Set(ByVal value As Boolean)
                Me.ValuePlusMinusAllowed = value
            End Set
        End Property

        ''' <summary>
        ''' Stored number, unrelated to AbstandBeschreibung.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AbstandHoehe As Integer

        ''' <summary>
        ''' End point of AbstandDescription and AbstandDesc, which both forward here, so this
        ''' auto-implemented value is the only storage for the description spacing.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AbstandBeschreibung As Integer

        ''' <summary>
        ''' The metric and imperial unit choices are kept as given; neither converts the value text.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueMetrischeMasseinheit As UnitConverterCollection.UnitConverterEnum

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueImperialMasseinheit As UnitConverterCollection.UnitConverterEnum

        ''' <summary>
        ''' InputBackColor, HighlightOnFocus, ActivateAutomaticHelp, UnitMargin and ShowUnit are
        ''' auto-implemented settings.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property InputBackColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property HighlightOnFocus As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ActivateAutomaticHelp As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property UnitMargin As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property ShowUnit As Boolean

        ''' <summary>
        ''' Storage read and written by IsNumeric and NumericOnly; being auto-implemented, setting
        ''' it rejects no existing text by itself.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property NumbersOnly As Boolean

        ''' <summary>
        ''' LocationOffset and IsSearchAutoComplete only keep what is assigned.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property LocationOffset As System.Drawing.Point

        <System.ComponentModel.Browsable(False)> _
        Public Property IsSearchAutoComplete As Boolean

        ''' <summary>
        ''' Setzt den Wert des Eingabefelds, wie Value.
        ''' </summary>
        Public Sub SetValue(ByVal p_value As String)
            ' Passes the string through the Value setter, whose CStr leaves a string unchanged, so
            ' the text lands in TextKeyValue exactly as given, even when it is not a number.
            Me.Value = p_value
        End Sub


        ''' <summary>Der eingegebene Wert als Zahl (ein leeres oder nicht lesbares Feld gilt als 0).</summary>
        Public Function getValue() As Decimal
            Dim wert As Decimal
            ' Me.Value already holds the parsed Decimal; here it is turned back into text in the
            ' current culture and parsed again with NumberStyles.Any, so "12,5" under German
            ' settings gives 12.5 and "x" gives 0, as Value already did.
            If Decimal.TryParse(Me.Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, wert) Then
                Return wert
            End If
            Return 0D
        End Function

        <System.ComponentModel.Browsable(False)> _
        Public Property AbstandDesc As Integer
            Get
                ' Forwards to the auto-implemented AbstandBeschreibung.
                Return Me.AbstandBeschreibung
            End Get
            Set(ByVal value As Integer)
                Me.AbstandBeschreibung = value
            End Set
        End Property

        ''' <summary>
        ''' Stored flag; it does not change labDesc's font.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescBold As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property HideSelection As Boolean
            Get
                ' Reads and writes the inner txtValue's own HideSelection, so this control keeps
                ' no copy of it.
                Return Me.txtValue.HideSelection
            End Get
            Set(ByVal value As Boolean)
                Me.txtValue.HideSelection = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MaxDecimalPlaces As Integer
            Get
                ' Second name for the auto-implemented DecimalPlaces.
                Return Me.DecimalPlaces
            End Get
            Set(ByVal value As Integer)
                Me.DecimalPlaces = value
            End Set
        End Property

        ''' <summary>Nur Zahlen zulassen (NumbersOnly), wie die Designer der AC-Plan-Maske es setzen.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property IsNumeric As Boolean
            Get
                ' IsNumeric and NumericOnly both write NumbersOnly, so setting either is the same
                ' as setting NumbersOnly.
                Return Me.NumbersOnly
            End Get
            Set(ByVal value As Boolean)
                Me.NumbersOnly = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property NumericOnly As Boolean
            Get
                Return Me.NumbersOnly
            End Get
            Set(ByVal value As Boolean)
                Me.NumbersOnly = value
            End Set
        End Property

        ''' <summary>
        ''' Stored format text; Value and getValue do not use it when parsing.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextFormat As String

        <System.ComponentModel.Browsable(False)> _
        Public Property Unit As String
            Get
                Return Me.TextUnit
            End Get
            Set(ByVal value As String)
                Me.TextUnit = value
            End Set
        End Property

        ''' <summary>Der Textschlüssel der Beschriftung (UserStoerobjekt setzt ihn je Störobjektart), wie TextKeyDescription.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Beschriftung As String
            Get
                ' Fourth direct name for TextKeyDescription; whichever name is set last decides
                ' the key all of them return.
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property


    End Class

End Namespace
