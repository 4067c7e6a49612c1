Partial Class FrmDachNotizen
    Inherits FrmBase

    ''' <summary>Der Dialog des Hauptfensters p_parent (es besitzt ihn, er öffnet sich in seiner Mitte), mit den Dächern
    ''' des Projekts und der Notiz des ersten (initDaten; initMD blendet die Dachauswahl bei nur einem Dach aus).</summary>
    Public Sub New(ByVal p_parent As FrmMain)
        MyBase.New(p_parent, String.Empty)
        InitializeComponent()
        initDaten()
        initMD()
    End Sub

End Class
