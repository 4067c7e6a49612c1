Partial Class FrmModulfeld

    ''' <summary>
    ''' Der Dialog über dem Hauptfenster, wie die Navigation ihn öffnet (Schritt "Benutzermodul": UserSubNavItem.SetActive
    ''' erzeugt ihn mit dem Hauptfenster als einzigem Argument); init setzt die Maske UserModulfeld ein. OK (buFrmBaseOk),
    ''' das der Designer auf den Dialog legt, wird gezeigt: HandlerToFrmModulfeld hängt an sein Ok das buOK_Click der Maske.
    ''' </summary>
    Public Sub New(ByVal p_Parent As System.Windows.Forms.Form)
        MyBase.New(p_Parent, String.Empty)
        InitializeComponent()
        Me.ShowOkButton = True
        ' init gibt dem Fenster die Größe der Maske plus diesen Rand (las ihn ungesetzt, 0: die Maske deckte die Knöpfe): links
        ' und rechts je 10 und der Rahmen, oben die 40 bis zur Maske, unten die Zeile der Knöpfe.
        Me.FrameOffsetToUserModulfeld = New System.Drawing.Point(30, 110)
        Me.init()
    End Sub

End Class
