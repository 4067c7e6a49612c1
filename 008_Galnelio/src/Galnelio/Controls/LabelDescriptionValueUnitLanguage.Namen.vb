' Maps the many property names that mask designers and mask code use onto the control's own
' members, so one setting can arrive under several names. The constructor creates the three labels
' and applies their default sizes before setzeControls runs. Most names forward to
' TextKeyDescription, TextKeyUnit, TextValue, TextAlignmentValue or a width property. The border
' and color names reach straight into the labels, and the rest are auto-properties that only hold
' what is assigned. setValue is the member that sets the mask and the value together, in a fixed
' order.
Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer und der Code der Masken die Eigenschaften dieses
    ''' Steuerelements lesen und setzen; jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class LabelDescriptionValueUnitLanguage

        ''' <summary>
        ''' Legt die drei Beschriftungen an, die der Designer-Teil nur nennt (ohne sie setzte der
        ''' Designer jeder Maske Font und Maske auf Nothing), mit den Vorgaben der Eigenschaften:
        ''' Beschreibung 200, Wert 100, Einheit 50 breit, Abstände 2, Höhe 23.
        ''' </summary>
        Public Sub New()
            InitializeComponent()
            ' Every accessor below that dereferences labDescription, labValue or labUnit relies on
            ' these three assignments; the unit label is created as LabelLanguage, which is the
            ' type unitLabel and LabelUnit return.
            labDescription = New LabelLanguage With {.Name = "labDescription", .Width = 200}
            labValue = New Galnelio.Controls.LabelMaskedLanguage With {.Name = "labValue", .Width = 100}
            labUnit = New LabelLanguage With {.Name = "labUnit", .Width = 50}
            ' Adding them to Controls makes the labels children of this control, so they are shown
            ' with it and disposed when it is disposed.
            Me.Controls.Add(labDescription)
            Me.Controls.Add(labValue)
            Me.Controls.Add(labUnit)
            m_PaddingBetweenDescriptionAndValue = 2
            m_PaddingBetweenValueAndUnit = 2
            Me.Height = 23
            ' setzeControls comes after the widths, both gaps and the height 23 are in place, so
            ' it runs once with all defaults set; the three widths and two gaps sum to 200 + 2 +
            ' 100 + 2 + 50 = 354.
            setzeControls()
        End Sub

        ''' <summary>
        ''' Der Text im Wertfeld, wie TextValue.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As String
            Get
                ' Value has no storage of its own; reads and writes go through TextValue, so the
                ' two names can never disagree.
                Return Me.TextValue
            End Get
            Set(ByVal value As String)
                Me.TextValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextUnit As String
            Get
                ' TextUnit, Unit, LanguageUnit, UnitKey and Einheit all forward to TextKeyUnit,
                ' and UnitText and setUnit reach it through TextUnit, so all seven names share one
                ' value and the one set last wins.
                Return Me.TextKeyUnit
            End Get
            Set(ByVal value As String)
                Me.TextKeyUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Unit As String
            Get
                Return Me.TextKeyUnit
            End Get
            Set(ByVal value As String)
                Me.TextKeyUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property LanguageUnit As String
            Get
                Return Me.TextKeyUnit
            End Get
            Set(ByVal value As String)
                Me.TextKeyUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextDescription As String
            Get
                ' TextDescription, LanguageDescription, TextID and DescriptionKey forward to
                ' TextKeyDescription, and Description and setDescription reach it through
                ' TextDescription, so all six names share one value.
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property LanguageDescription As String
            Get
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueWidth As Integer
            Get
                ' ValueWidth, DescriptionWidth and UnitWidth pass the integer unchanged to
                ' WidthValue, WidthDescription and WidthUnit.
                Return Me.WidthValue
            End Get
            Set(ByVal value As Integer)
                Me.WidthValue = value
            End Set
        End Property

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
        ''' Die Ausrichtung des Werts, wie TextAlignmentValue.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextAlign As System.Drawing.ContentAlignment
            Get
                ' TextAlign, ValueTextAlign and TextAlignment all forward to TextAlignmentValue,
                ' so setting any one of them changes what the other two read back.
                Return Me.TextAlignmentValue
            End Get
            Set(ByVal value As System.Drawing.ContentAlignment)
                Me.TextAlignmentValue = value
            End Set
        End Property

        ''' <summary>
        ''' Die Beschriftung, die den Wert zeigt.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property LabelValue As Galnelio.Controls.LabelMaskedLanguage
            Get
                ' LabelValue, valueLabel and TextFeld return the same labValue instance, so a font
                ' or color set through one is seen through the others.
                Return Me.labValue
            End Get
        End Property


        ''' <summary>
        ''' ToolTipText, GroupingActive and DefaultValue are auto-properties: they keep the assigned
        ''' value and neither accessor touches any label. Browsable(False) only hides them from the
        ''' Properties window; designer-written code can still set them.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ToolTipText As String

        <System.ComponentModel.Browsable(False)> _
        Public Property GroupingActive As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property UnitWidth As Integer
            Get
                Return Me.WidthUnit
            End Get
            Set(ByVal value As Integer)
                Me.WidthUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property UnitText As String
            Get
                ' UnitText leads through TextUnit to TextKeyUnit, so it sets the unit's key, the
                ' same value as Unit or Einheit.
                Return Me.TextUnit
            End Get
            Set(ByVal value As String)
                Me.TextUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueTextAlign As System.Drawing.ContentAlignment
            Get
                Return Me.TextAlignmentValue
            End Get
            Set(ByVal value As System.Drawing.ContentAlignment)
                Me.TextAlignmentValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Description As String
            Get
                Return Me.TextDescription
            End Get
            Set(ByVal value As String)
                Me.TextDescription = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextID As String
            Get
                ' TextID names the description's key, not the value; setting it is the same as
                ' setting DescriptionKey.
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property DefaultValue As String

        ''' <summary>
        ''' Das Feld des Werts, wie LabelValue.
        ''' </summary>
        Public ReadOnly Property valueLabel As Galnelio.Controls.LabelMaskedLanguage
            Get
                Return Me.labValue
            End Get
        End Property

        Public ReadOnly Property unitLabel As LabelLanguage
            Get
                ' unitLabel and LabelUnit both return labUnit, and descriptionLabel, LabelDesc and
                ' LabelDescription all return labDescription, so each group of names hands out one
                ' shared instance.
                Return Me.labUnit
            End Get
        End Property

        Public ReadOnly Property LabelUnit As LabelLanguage
            Get
                Return Me.labUnit
            End Get
        End Property

        Public ReadOnly Property descriptionLabel As LabelLanguage
            Get
                Return Me.labDescription
            End Get
        End Property

        Public ReadOnly Property LabelDesc As LabelLanguage
            Get
                Return Me.labDescription
            End Get
        End Property

        Public Sub setDescription(ByVal p_text As String)
            ' The text ends in TextKeyDescription via TextDescription, so setDescription stores a
            ' key exactly like the description aliases.
            Me.TextDescription = p_text
        End Sub

        Public Sub setUnit(ByVal p_text As String)
            Me.TextUnit = p_text
        End Sub

        ''' <summary>
        ''' Schreibt den Wert in der Maske, die dafür mitkommt.
        ''' </summary>
        Public Sub setValue(ByVal p_value As Object, ByVal p_maske As Globals.Enums.Maske)
            ' Maske is set before the value, so the assignment on the next line already runs with
            ' p_maske in place rather than the previous mask.
            Me.Maske = p_maske
            ' CStr converts numbers with the current culture, so a Double 1.5 arrives as "1,5"
            ' under a German culture and as "1.5" under an English one; an object with no string
            ' conversion throws InvalidCastException.
            Me.Value = CStr(p_value)
        End Sub

        <System.ComponentModel.Browsable(False)> _
        Public Property TextAlignment As System.Drawing.ContentAlignment
            Get
                Return Me.TextAlignmentValue
            End Get
            Set(ByVal value As System.Drawing.ContentAlignment)
                Me.TextAlignmentValue = value
            End Set
        End Property

        ''' <summary>
        ''' TextLanguage, ValueDefault, ValueEditable and ValueHighlighted only hold their values;
        ''' assigning them changes nothing on labValue by itself.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguage As String

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueDefault As String

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueEditable As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueHighlighted As Boolean

        ''' <summary>
        ''' Rahmen um das Wertfeld.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueBorder As Boolean
            Get
                ' Any style other than None reads as True, so a label given Fixed3D elsewhere
                ' reports True; writing True always yields FixedSingle, so Fixed3D does not
                ' survive a read followed by a write.
                Return Me.labValue.BorderStyle <> BorderStyle.None
            End Get
            Set(ByVal value As Boolean)
                Me.labValue.BorderStyle = If(value, BorderStyle.FixedSingle, BorderStyle.None)
            End Set
        End Property

        ''' <summary>
        ''' Rahmen um das Einheitenfeld.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UnitBorder As Boolean
            Get
                ' Same rule as ValueBorder, applied to labUnit: True writes FixedSingle and False
                ' writes None.
                Return Me.labUnit.BorderStyle <> BorderStyle.None
            End Get
            Set(ByVal value As Boolean)
                Me.labUnit.BorderStyle = If(value, BorderStyle.FixedSingle, BorderStyle.None)
            End Set
        End Property

        ''' <summary>
        ''' Name des Formats des Werts, wie ihn die Designer setzen.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextValueFormat As String

        ''' <summary>
        ''' TextFormat and TextSeparator are stored apart from TextValueFormat; only ValueFormat
        ''' shares TextValueFormat's value.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextFormat As String

        <System.ComponentModel.Browsable(False)> _
        Public Property TextSeparator As String

        ''' <summary>Der Textschlüssel der Beschreibung, wie TextKeyDescription.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionKey As String
            Get
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        ''' <summary>Der Textschlüssel der Einheit, wie TextKeyUnit.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UnitKey As String
            Get
                Return Me.TextKeyUnit
            End Get
            Set(ByVal value As String)
                Me.TextKeyUnit = value
            End Set
        End Property

        ''' <summary>Der Textschlüssel der Einheit, wie TextKeyUnit.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Einheit As String
            Get
                Return Me.TextKeyUnit
            End Get
            Set(ByVal value As String)
                Me.TextKeyUnit = value
            End Set
        End Property

        ''' <summary>Name des Formats des Werts, wie TextValueFormat.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueFormat As String
            Get
                Return Me.TextValueFormat
            End Get
            Set(ByVal value As String)
                Me.TextValueFormat = value
            End Set
        End Property

        ''' <summary>Das Feld des Werts, wie LabelValue.</summary>
        Public ReadOnly Property TextFeld As Galnelio.Controls.LabelMaskedLanguage
            Get
                Return Me.labValue
            End Get
        End Property

        ''' <summary>
        ''' TextUnitLanguageTag and AutoAlign only hold the assigned value; unlike the unit names
        ''' above, they do not lead to TextKeyUnit.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextUnitLanguageTag As String

        <System.ComponentModel.Browsable(False)> _
        Public Property AutoAlign As Boolean

        ''' <summary>Die Beschriftung der Beschreibung, wie LabelDesc.</summary>
        Public ReadOnly Property LabelDescription As LabelLanguage
            Get
                Return Me.labDescription
            End Get
        End Property

        ''' <summary>Hintergrund des Wertfelds.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueBackColor As System.Drawing.Color
            Get
                Return Me.labValue.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                ' The color is stored on labValue itself, so it stays even when TextBackColor
                ' later changes the control's background.
                Me.labValue.BackColor = value
            End Set
        End Property

        ''' <summary>Hintergrund des Einheitenfelds.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UnitBackColor As System.Drawing.Color
            Get
                Return Me.labUnit.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.labUnit.BackColor = value
            End Set
        End Property

        ''' <summary>Hintergrund der Beschreibung.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionBackColor As System.Drawing.Color
            Get
                Return Me.labDescription.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.labDescription.BackColor = value
            End Set
        End Property

        ''' <summary>Schriftfarbe der Beschreibung.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionForeColor As System.Drawing.Color
            Get
                ' Only the description's text color is exposed here; no name in this file sets
                ' ForeColor on the value or unit label.
                Return Me.labDescription.ForeColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.labDescription.ForeColor = value
            End Set
        End Property

        ''' <summary>Hintergrund des ganzen Steuerelements.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextBackColor As System.Drawing.Color
            Get
                Return Me.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                ' This sets BackColor on the control itself. In WinForms a child label whose own
                ' BackColor was never set shows the parent's color, while one given a color
                ' through ValueBackColor, UnitBackColor or DescriptionBackColor keeps it.
                Me.BackColor = value
            End Set
        End Property

        ''' <summary>Der Schlüssel des Tooltips der Beschreibung, wie die Designer ihn setzen: gehaltener Wert.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property LanguageDescriptionTooltip As String

    End Class

End Namespace
