' Maps the property names that mask designers use onto the control's own settings. Widths go to
' WidthDescription, WidthValue and WidthUnit; texts go to TextKeyDescription, TextKeyValue and
' TextUnit; autocomplete goes to AutoCompleteModeTextBox and AutoCompleteSourceTextBox; Value goes
' to Text and DescriptionVisible to the labDesc label. TextDesc, TextKey and Description all share
' TextKeyDescription, and WidthDesc and DescriptionWidth share WidthDescription, so whichever is
' assigned last decides what all of them read. AdditionalWidth, ValueMinValue and ValueMaxValue
' are auto-implemented and only hold their value. Every property is Browsable(False) and stays out
' of the property grid.
Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class TextboxDescValueUnit

        ''' <summary>
        ''' Pass-through to AutoCompleteModeTextBox, with no conversion or check in between;
        ''' AutoCompleteSource below does the same for AutoCompleteSourceTextBox.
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

        <System.ComponentModel.Browsable(False)> _
        Public Property AutoCompleteSource As System.Windows.Forms.AutoCompleteSource
            Get
                Return Me.AutoCompleteSourceTextBox
            End Get
            Set(ByVal value As System.Windows.Forms.AutoCompleteSource)
                Me.AutoCompleteSourceTextBox = value
            End Set
        End Property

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
        ''' TextDesc stores into TextKeyDescription, the same property TextKey and Description use;
        ''' TextDesc = "A" followed by Description = "B" makes all three read "B".
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextDesc As String
            Get
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        ''' <summary>
        ''' TextValue is the only name in this file for TextKeyValue, so it does not interfere with
        ''' the description texts.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextValue As String
            Get
                Return Me.TextKeyValue
            End Get
            Set(ByVal value As String)
                Me.TextKeyValue = value
            End Set
        End Property


        <System.ComponentModel.Browsable(False)> _
        Public Property AdditionalWidth As Integer

        ''' <summary>
        ''' ValueWidth reads and writes WidthValue, which is separate from the description width
        ''' shared by WidthDesc and DescriptionWidth.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ValueWidth As Integer
            Get
                Return Me.WidthValue
            End Get
            Set(ByVal value As Integer)
                Me.WidthValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueMinValue As Decimal

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueMaxValue As Decimal

        ''' <summary>
        ''' Value is the control's own Text property under another name; it is a String, and
        ''' ValueMinValue and ValueMaxValue are not applied to it here.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ''' <summary>
        ''' UnitWidth and UnitText are the only names here for WidthUnit and TextUnit.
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

        <System.ComponentModel.Browsable(False)> _
        Public Property UnitText As String
            Get
                Return Me.TextUnit
            End Get
            Set(ByVal value As String)
                Me.TextUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextKey As String
            Get
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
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

        <System.ComponentModel.Browsable(False)> _
        Public Property Description As String
            Get
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the Visible flag of the labDesc child label. In Windows Forms the
        ''' Visible getter also reflects the parents, so after setting True this can still read
        ''' False while the control is not yet shown.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DescriptionVisible As Boolean
            Get
                Return Me.labDesc.Visible
            End Get
            Set(ByVal value As Boolean)
                Me.labDesc.Visible = value
            End Set
        End Property

    End Class

End Namespace
