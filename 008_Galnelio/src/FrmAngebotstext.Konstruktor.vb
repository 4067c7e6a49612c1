Partial Class FrmAngebotstext
    Inherits FrmBase

    ''' <summary>Der Dialog des Hauptfensters p_parent (es besitzt ihn, er öffnet sich in seiner Mitte).</summary>
    Public Sub New(ByVal p_parent As FrmMain)
        MyBase.New(p_parent, String.Empty)
        InitializeComponent()
    End Sub

End Class
