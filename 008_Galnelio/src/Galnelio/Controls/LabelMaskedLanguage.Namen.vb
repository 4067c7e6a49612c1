Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class LabelMaskedLanguage

        <System.ComponentModel.Browsable(False)> _
        Public Property ShowUnit As Boolean

    End Class

End Namespace
