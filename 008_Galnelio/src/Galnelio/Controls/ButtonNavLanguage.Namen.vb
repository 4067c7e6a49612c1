Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class ButtonNavLanguage

        <System.ComponentModel.Browsable(False)> _
        Public Property ImageTransparentColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property NavigationControl As System.Windows.Forms.Control

        <System.ComponentModel.Browsable(False)> _
        Public Property NextControl As System.Windows.Forms.Control

        <System.ComponentModel.Browsable(False)> _
        Public Property PreviousControl As System.Windows.Forms.Control

        ''' <summary>Ausrichtung und Textschlüssel, wie die Designer sie setzen (UserAuswahlModul): gehaltene Werte.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextAlign As System.Drawing.ContentAlignment

        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguage As String

    End Class

End Namespace
