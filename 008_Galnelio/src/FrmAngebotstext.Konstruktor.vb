Partial Class FrmAngebotstext
    Inherits FrmBase

    ''' <summary>Der Dialog des Hauptfensters p_parent (es besitzt ihn, er öffnet sich in seiner Mitte), mit dem gespeicherten Angebotstext.</summary>
    Public Sub New(ByVal p_parent As FrmMain)
        MyBase.New(p_parent, String.Empty)
        InitializeComponent()
        Me.leseWerte()
    End Sub

End Class
