''' <summary>
''' Der Dialog des Proxyservers mit den gespeicherten Werten, und die Werte, die er nach OK
''' zurückgibt: Proxy verwenden, Server, Port, Benutzer, Passwort (aus seinen Feldern) und die Domäne
''' (der Dialog hat kein Feld dafür: gehalten).
''' </summary>
Partial Public Class FrmProxyServer

    Private m_Domain As String

    Public Sub New(ByVal p_Titel As String, ByVal p_Parent As System.Windows.Forms.Form, ByVal p_useProxy As Boolean,
                   ByVal p_Server As String, ByVal p_User As String, ByVal p_Password As String, ByVal p_Domain As String)
        MyBase.New(p_Parent, p_Titel)
        InitializeComponent()
        Me.tbProxyServer.Text = p_Server
        Me.tbProxyServerPort.Text = g_SettingsApplication.ProxyServerPort
        Me.tbProxyServerUser.Text = p_User
        Me.tbProxyServerPasswort.Text = p_Password
        m_Domain = p_Domain
        ' Setzt auch die Freigabe der Felder (cbProxyVerwenden_CheckedChanged).
        Me.cbProxyVerwenden.Checked = p_useProxy
        cbProxyVerwenden_CheckedChanged(Me.cbProxyVerwenden, EventArgs.Empty)
        ' OK prüft Server und Port (buUebernehmen_Click) und bleibt bei Fehlern offen.
        AddHandler Me.Ok, AddressOf buUebernehmen_Click
    End Sub

    Public ReadOnly Property useProxy As Boolean
        Get
            Return Me.cbProxyVerwenden.Checked
        End Get
    End Property

    Public ReadOnly Property Server As String
        Get
            Return Me.tbProxyServer.Text
        End Get
    End Property

    Public ReadOnly Property Port As String
        Get
            Return Me.tbProxyServerPort.Text
        End Get
    End Property

    Public ReadOnly Property User As String
        Get
            Return Me.tbProxyServerUser.Text
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return Me.tbProxyServerPasswort.Text
        End Get
    End Property

    Public ReadOnly Property Domain As String
        Get
            Return m_Domain
        End Get
    End Property

End Class
