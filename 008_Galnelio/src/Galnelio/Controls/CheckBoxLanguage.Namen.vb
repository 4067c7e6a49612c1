Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class CheckBoxLanguage

        <System.ComponentModel.Browsable(False)> _
        Public Property TextID As String
            Get
                Return Me.TextKey
            End Get
            Set(ByVal value As String)
                Me.TextKey = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property LanguageTag As String
            Get
                Return Me.TextKey
            End Get
            Set(ByVal value As String)
                Me.TextKey = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextDefault As String

        ''' <summary>Der Vorgabetext, wie TextDefault.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DefaultText As String
            Get
                Return Me.TextDefault
            End Get
            Set(ByVal value As String)
                Me.TextDefault = value
            End Set
        End Property

        ''' <summary>Ob das Kästchen angehakt ist, wie Checked.</summary>
        Public ReadOnly Property isChecked As Boolean
            Get
                Return Me.Checked
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property WordWrap As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property Value As Object

        <System.ComponentModel.Browsable(False)> _
        Public Property Resourcetext As String

    End Class

End Namespace
