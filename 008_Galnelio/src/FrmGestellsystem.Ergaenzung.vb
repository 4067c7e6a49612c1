Partial Class FrmGestellsystem

    ''' <summary>Der Dialog, wie der Designer ihn baut (ohne Besitzer).</summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Der Dialog über dem Hauptfenster, wie die Navigation ihn öffnet (Schritt "Dachhaken":
    ''' UserSubNavItem.SetActive erzeugt ihn mit dem Hauptfenster als einzigem Argument).
    ''' </summary>
    Public Sub New(ByVal p_Parent As System.Windows.Forms.Form)
        MyBase.New(p_Parent, String.Empty)
        InitializeComponent()
        Me.init()
    End Sub


    ' Used by elmenia UserGestellsystemAuslastung.8: whether the screen is
    ' loading; held (False until set).
    Public Property IsLoading As Boolean

End Class
