Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class GroupBoxLanguage

        <System.ComponentModel.Browsable(False)> _
        Public Property Expandable As Boolean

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
        Public Property DrawBorder As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property BackgroundInWhite As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguage As String

        <System.ComponentModel.Browsable(False)> _
        Public Property Title As String

        <System.ComponentModel.Browsable(False)> _
        Public Property TitleColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property TitleImage As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property Value As String

    End Class

End Namespace
