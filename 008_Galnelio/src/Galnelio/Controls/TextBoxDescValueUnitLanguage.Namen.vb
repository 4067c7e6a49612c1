Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class TextBoxDescValueUnitLanguage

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
        Public Property UnitWidth As Integer
            Get
                Return Me.WidthUnit
            End Get
            Set(ByVal value As Integer)
                Me.WidthUnit = value
            End Set
        End Property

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
        ''' Der Text im Wertfeld, wie TextKeyValue.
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

        ''' <summary>
        ''' Der Text im Wertfeld, wie TextKeyValue.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As String
            Get
                Return Me.TextKeyValue
            End Get
            Set(ByVal value As String)
                Me.TextKeyValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextAlign As System.Windows.Forms.HorizontalAlignment
            Get
                Return Me.TextAlignment
            End Get
            Set(ByVal value As System.Windows.Forms.HorizontalAlignment)
                Me.TextAlignment = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueMask As Globals.Enums.Maske
            Get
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
                Return Me.ForeColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.ForeColor = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Maske As Globals.Enums.Maske
            Get
                Return Me.ValueMaske
            End Get
            Set(ByVal value As Globals.Enums.Maske)
                Me.ValueMaske = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueWidth As Integer
            Get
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
                Return Me.MaxValue
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValue = value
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

        <System.ComponentModel.Browsable(False)> _
        Public Property ValueForeColor As System.Drawing.Color
            Get
                Return Me.ForeColorTxt
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.ForeColorTxt = value
            End Set
        End Property

    End Class

End Namespace
