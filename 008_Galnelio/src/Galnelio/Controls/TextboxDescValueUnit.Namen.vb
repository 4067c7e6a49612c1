Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class TextboxDescValueUnit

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
        Public Property TextDesc As String
            Get
                Return Me.TextKeyDescription
            End Get
            Set(ByVal value As String)
                Me.TextKeyDescription = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextValue As String
            Get
                Return Me.TextKeyValue
            End Get
            Set(ByVal value As String)
                Me.TextKeyValue = value
            End Set
        End Property

    End Class

End Namespace
