Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer und der Code der Masken die Eigenschaften dieses
    ''' Steuerelements lesen und setzen; jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class LabelDescriptionValueUnitLanguage

        ''' <summary>
        ''' Der Text im Wertfeld, wie TextValue.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As String
            Get
                Return Me.TextValue
            End Get
            Set(ByVal value As String)
                Me.TextValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextUnit As String
            Get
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
                Return Me.labValue
            End Get
        End Property

    End Class

End Namespace
