' A wizard page where the user picks either no proxy or their own proxy server, with optional
' login, for the activation wizard. activate fills the controls from the proxy the parent form
' currently holds and sets localized captions through the supplied text delegate. Each radio or
' text box change rebuilds a WebProxy with getProxyServer and hands it to the parent through
' setProxyToParentForm. checkAllowNextStep lets the wizard advance only once one of the two radio
' buttons is checked. Outside a FrmAktivierungsAssistent parent, neither prefilling, captions nor
' pushing take place.
Partial Public Class AssistentProxy
    Inherits AssistentBase

    Private m_NextAssistentBase As AssistentBase

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus, ByVal p_funcGetText As Galnelio.Lizenz.ModFrmAktivierungsAssistent.delegateGetText)

        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)

        If TypeOf Me.ParentForm Is Galnelio.Lizenz.FrmAktivierungsAssistent Then

            ' Setting the radio buttons and text boxes below fires their change handlers, so the
            ' parent's proxy is rebuilt after each assignment. The last assignment leaves it
            ' matching all the prefilled fields.
            Dim proxyServer As System.Net.WebProxy = CType(CType(Me.ParentForm, Galnelio.Lizenz.FrmAktivierungsAssistent).getProxyServer(), System.Net.WebProxy)

            If proxyServer Is Nothing Then
                Me.radioProxyKeiner.Checked = True
            Else
                ' A WebProxy without an address, such as the one getProxyServer returns for "no
                ' proxy", only blanks the fields. The radio buttons keep their current state.
                If proxyServer.Address Is Nothing Then
                    tbProxyServer.Text = String.Empty
                    tbProxyPort.Text = String.Empty
                Else
                    Me.radioProxyEigener.Checked = True
                    tbProxyServer.Text = proxyServer.Address.Host
                    tbProxyPort.Text = proxyServer.Address.Port.ToString()
                End If

                If proxyServer.Credentials Is Nothing Then
                    tbProxyServerLoginBenutzername.Text = String.Empty
                    tbProxyServerLoginPassort.Text = String.Empty
                Else
                    ' For a plain NetworkCredential this returns the credential itself, whatever
                    ' URI and authentication type are passed. A credential store with no entry for
                    ' this URI yields Nothing, which falls into the blank branch.
                    Dim required_Credential As System.Net.NetworkCredential = CType(proxyServer.Credentials, System.Net.ICredentials).GetCredential(New Uri("http://www.google.com"), "")
                    If required_Credential Is Nothing Then
                        tbProxyServerLoginBenutzername.Text = String.Empty
                        tbProxyServerLoginPassort.Text = String.Empty
                    Else
                        tbProxyServerLoginBenutzername.Text = required_Credential.UserName
                        tbProxyServerLoginPassort.Text = required_Credential.Password
                    End If
                End If
            End If

            ' Captions are set only here, so a page hosted by another form keeps its designer
            ' texts and headline.
            grpProxyServerLogin.Text = p_funcGetText("AssistentProxy.grpProxyServerLogin")
            labProxyServerLoginPassort.Text = p_funcGetText("AssistentProxy.labProxyServerLoginPassort")
            labProxyServerLoginBenutzername.Text = p_funcGetText("AssistentProxy.labProxyServerLoginBenutzername")
            lblPort.Text = p_funcGetText("AssistentProxy.lblPort")
            labProxyAdresse.Text = p_funcGetText("AssistentProxy.labProxyAdresse")
            radioProxyEigener.Text = p_funcGetText("AssistentProxy.radioProxyEigener")
            radioProxyKeiner.Text = p_funcGetText("AssistentProxy.radioProxyKeiner")
            Me.Headline = p_funcGetText("header.NetzwerkEinstellungen")

        End If

    End Sub


    ''' <summary>
    ''' Raises the allow or not-allow event to match the result.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean

        'Proxy include?
        If (Me.radioProxyKeiner.Checked = True) OrElse (Me.radioProxyEigener.Checked = True) Then
            Me.doAllowNextStep(Me, New EventArgs())
        Else
            'Hinweis anzeigen, dass Proxy ausgewaehlt werden muss
            Me.doNotAllowNextStep(Me, New EventArgs())
            Return False
        End If

        Return True
    End Function

    Public Property NextAssistentBase() As AssistentBase
        Get
            Return m_NextAssistentBase
        End Get
        Set(ByVal value As AssistentBase)
            m_NextAssistentBase = value
        End Set
    End Property

    ''' <summary>
    ''' A WebProxy is returned for every case. With "no proxy" or an empty server, it has no address
    ''' and no credentials. With a server and no port it uses the single-string constructor, and
    ''' with a port it uses host and port. Credentials are attached whenever a server is given, even
    ''' with empty user name and password. A digit string too large for Integer makes Integer.Parse
    ''' throw.
    ''' </summary>
    Public Function getProxyServer() As System.Net.WebProxy
        Dim proxyServer As System.Net.WebProxy = New System.Net.WebProxy

        If Me.radioProxyKeiner.Checked Then

        Else
            If System.String.IsNullOrEmpty(Me.tbProxyServer.Text) Then

            Else
                If System.String.IsNullOrEmpty(Me.tbProxyPort.Text) Then
                    proxyServer = New System.Net.WebProxy(Me.tbProxyServer.Text)
                Else
                    proxyServer = New System.Net.WebProxy(Me.tbProxyServer.Text, Integer.Parse(Me.tbProxyPort.Text))
                End If
                proxyServer.Credentials = New System.Net.NetworkCredential(Me.tbProxyServerLoginBenutzername.Text, Me.tbProxyServerLoginPassort.Text)
            End If
        End If

        Return proxyServer


    End Function

    Private Sub setProxyToParentForm()

        If TypeOf Me.ParentForm Is Galnelio.Lizenz.FrmAktivierungsAssistent Then
            Dim parentForm As Galnelio.Lizenz.FrmAktivierungsAssistent = CType(Me.ParentForm, Galnelio.Lizenz.FrmAktivierungsAssistent)
            Dim proxyServer As System.Net.WebProxy = getProxyServer()
            parentForm.initProxyServer(proxyServer)
        End If
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons, so a single click can run it twice: once for the button losing
    ''' its check and once for the one gaining it.
    ''' </summary>
    Private Sub rdbProxyKeiner_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles radioProxyKeiner.CheckedChanged, radioProxyEigener.CheckedChanged

        If radioProxyKeiner.Checked = True Then
            Me.tbProxyPort.Enabled = False
            Me.tbProxyServer.Enabled = False
            Me.grpProxyServerLogin.Enabled = False
        Else
            If Me.radioProxyEigener.Checked = True Then
                Me.tbProxyPort.Enabled = True
                Me.tbProxyServer.Enabled = True
                Me.grpProxyServerLogin.Enabled = True
            End If
        End If

        ' When neither button is checked, "no proxy" is forced. Setting it raises this handler
        ' again, which disables the inputs and pushes the proxy.
        If (radioProxyKeiner.Checked = False) And (radioProxyEigener.Checked = False) Then
            Me.radioProxyKeiner.Checked = True
            Me.grpProxyServerLogin.Enabled = False
        End If

        'Proxy-Einstellungen an Mainform weiter geben
        setProxyToParentForm()
    End Sub


    ''' <summary>
    ''' Every keystroke in any proxy field replaces the parent's proxy, keeping it in step with the
    ''' inputs.
    ''' </summary>
    Private Sub tbProxyServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbProxyServer.TextChanged
        setProxyToParentForm()
    End Sub

    Private Sub tbProxyPort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbProxyPort.TextChanged
        setProxyToParentForm()
    End Sub

    Private Sub tbProxyServerLoginBenutzername_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbProxyServerLoginBenutzername.TextChanged
        setProxyToParentForm()
    End Sub

    Private Sub tbProxyServerLoginPassort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbProxyServerLoginPassort.TextChanged
        setProxyToParentForm()
    End Sub

    Private Sub txtProxyPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbProxyPort.KeyPress

        Dim keyAscii As Integer

        ' Codes 48 to 57 are the digits 0 to 9, and 8 is Backspace. Any other key is marked
        ' handled, so the text box never receives it.
        keyAscii = Asc(e.KeyChar)
        Select Case keyAscii
            Case 48 To 57
            Case 8
            Case Else
                e.Handled = True
        End Select

    End Sub


End Class
