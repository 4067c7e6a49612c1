Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class LabelMaskedLanguage

        <System.ComponentModel.Browsable(False)> _
        Public Property ShowUnit As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property Mask As Globals.Enums.Maske
            Get
                Return Me.Maske
            End Get
            Set(ByVal value As Globals.Enums.Maske)
                Me.Maske = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property FormatProvider As System.IFormatProvider

    End Class

End Namespace
