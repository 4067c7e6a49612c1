Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class NumericUpDown

        <System.ComponentModel.Browsable(False)> _
        Public Property BorderColor As System.Drawing.Color

    End Class

End Namespace
