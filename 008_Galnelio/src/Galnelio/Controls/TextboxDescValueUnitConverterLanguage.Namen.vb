' Maps the property names used by mask designers onto the converter control's own settings, mostly
' as straight pass-throughs and once inverted. Groups of names share one target: UnitConverter,
' UnitEnumeration, Setting_unit_saved and fromValue end at Unit; TextEinheit and
' Setting_captionUnit at TextUnit; Setting_Maske and MaskEingabeerwartet at ValueMaske; MaximumTo,
' MaximumValue and setMaxValue at MaxValue. fromValue and Setting_ReadOnly go through another
' alias rather than the target, so they follow that alias. Properties without a body only hold
' what is set.
Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class TextboxDescValueUnitConverterLanguage

        ''' <summary>
        ''' Welche Einheiten das Feld umrechnet, wie Unit.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UnitConverter As UnitConverterCollection.UnitConverterEnum
            Get
                Return Me.Unit
            End Get
            Set(ByVal value As UnitConverterCollection.UnitConverterEnum)
                Me.Unit = value
            End Set
        End Property


        ''' <summary>
        ''' fromValue goes through UnitConverter, which goes to Unit, so reading fromValue yields
        ''' Unit two calls deep, and setting it changes Unit for every other unit alias.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property fromValue As UnitConverterCollection.UnitConverterEnum
            Get
                Return Me.UnitConverter
            End Get
            Set(ByVal value As UnitConverterCollection.UnitConverterEnum)
                Me.UnitConverter = value
            End Set
        End Property

        ''' <summary>
        ''' Auto-implemented: Toname only keeps its value and is tied to no unit or text property
        ''' here.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Toname As String

        ''' <summary>
        ''' MaximumFrom reaches MaxValueInBaseUnit, which is separate from the MaxValue that
        ''' MaximumTo and MaximumValue use; setting MaximumFrom = 100 leaves MaximumTo unchanged.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property MaximumFrom As Decimal
            Get
                Return Me.MaxValueInBaseUnit
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValueInBaseUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MaximumTo As Decimal
            Get
                Return Me.MaxValue
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property NurZahlen As Boolean
            Get
                Return Me.NumbersOnly
            End Get
            Set(ByVal value As Boolean)
                Me.NumbersOnly = value
            End Set
        End Property

        ''' <summary>Größter und kleinster zulässiger Wert (MaxValue/MinValue), wie Designer und Masken sie setzen.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property MaximumValue As Decimal
            Get
                Return Me.MaxValue
            End Get
            Set(value As Decimal)
                Me.MaxValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MinimumValue As Decimal
            Get
                Return Me.MinValue
            End Get
            Set(value As Decimal)
                Me.MinValue = value
            End Set
        End Property

        ''' <summary>
        ''' Method form of the MaximumValue setter for callers that set the limit with a call; it
        ''' writes MaxValue in the same way.
        ''' </summary>
        Public Sub setMaxValue(ByVal p_Wert As Decimal)
            Me.MaxValue = p_Wert
        End Sub

        ''' <summary>
        ''' Counterpart for MinValue; it writes the value as given, with no comparison against
        ''' MaxValue in this method.
        ''' </summary>
        Public Sub setMinValue(ByVal p_Wert As Decimal)
            Me.MinValue = p_Wert
        End Sub


        ''' <summary>Welche Einheiten das Feld umrechnet, wie Unit.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UnitEnumeration As UnitConverterCollection.UnitConverterEnum
            Get
                Return Me.Unit
            End Get
            Set(ByVal value As UnitConverterCollection.UnitConverterEnum)
                Me.Unit = value
            End Set
        End Property
        ''' <summary>Welche Einheiten das Feld umrechnet, wie Unit.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Setting_unit_saved As UnitConverterCollection.UnitConverterEnum
            Get
                Return Me.Unit
            End Get
            Set(ByVal value As UnitConverterCollection.UnitConverterEnum)
                Me.Unit = value
            End Set
        End Property
        ''' <summary>Die Beschreibung, wie TextDescription.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Setting_Text As String
            Get
                Return Me.TextDescription
            End Get
            Set(ByVal value As String)
                Me.TextDescription = value
            End Set
        End Property
        ''' <summary>Die Einheit, wie TextUnit.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Setting_captionUnit As String
            Get
                Return Me.TextUnit
            End Get
            Set(ByVal value As String)
                Me.TextUnit = value
            End Set
        End Property
        ''' <summary>Die Einheit, wie TextUnit.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextEinheit As String
            Get
                Return Me.TextUnit
            End Get
            Set(ByVal value As String)
                Me.TextUnit = value
            End Set
        End Property
        ''' <summary>Der Wert als Text, wie ValueString.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextWert As String
            Get
                Return Me.ValueString
            End Get
            Set(ByVal value As String)
                Me.ValueString = value
            End Set
        End Property
        ''' <summary>Der Tooltip, wie TextToolTip.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ToolTipText As String
            Get
                Return Me.TextToolTip
            End Get
            Set(ByVal value As String)
                Me.TextToolTip = value
            End Set
        End Property
        ''' <summary>Die Eingabemaske des Werts, wie ValueMaske.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Setting_Maske As Galnelio.Globals.Enums.Maske
            Get
                Return Me.ValueMaske
            End Get
            Set(ByVal value As Galnelio.Globals.Enums.Maske)
                Me.ValueMaske = value
            End Set
        End Property
        ''' <summary>Die Eingabemaske des Werts, wie ValueMaske.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property MaskEingabeerwartet As Galnelio.Globals.Enums.Maske
            Get
                Return Me.ValueMaske
            End Get
            Set(ByVal value As Galnelio.Globals.Enums.Maske)
                Me.ValueMaske = value
            End Set
        End Property
        ''' <summary>Den Wert beim Betreten markieren, wie AutoSelect.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property SelectOnEnter As Boolean
            Get
                Return Me.AutoSelect
            End Get
            Set(ByVal value As Boolean)
                Me.AutoSelect = value
            End Set
        End Property
        ''' <summary>Der Wert ist nur lesbar (nicht bearbeitbar), das Gegenteil von AllowEdit.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueReadOnly As Boolean
            Get
                Return Not Me.AllowEdit
            End Get
            Set(ByVal value As Boolean)
                Me.AllowEdit = Not value
            End Set
        End Property

        ''' <summary>
        ''' Setting_ReadOnly goes through ValueReadOnly and so inherits the inversion:
        ''' Setting_ReadOnly = True ends in AllowEdit = False.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Setting_ReadOnly As Boolean
            Get
                Return Me.ValueReadOnly
            End Get
            Set(ByVal value As Boolean)
                Me.ValueReadOnly = value
            End Set
        End Property
        ''' <summary>
        ''' AbstandOben, Abstand and AbstandZeile, plus AllowUnitConvert and TextDeutsch below, are
        ''' auto-implemented and only hold what is set; none of them is passed on to another
        ''' property here.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AbstandOben As Integer
        <System.ComponentModel.Browsable(False)> _
        Public Property Abstand As Integer
        <System.ComponentModel.Browsable(False)> _
        Public Property AbstandZeile As Integer
        <System.ComponentModel.Browsable(False)> _
        Public Property AllowUnitConvert As Boolean
        <System.ComponentModel.Browsable(False)> _
        Public Property TextDeutsch As String

    End Class

End Namespace
