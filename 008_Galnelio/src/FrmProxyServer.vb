' Lets the user switch a proxy on or off and enter its host, port, user and password. The checkbox
' enables or disables all four input fields together. Leaving the host or port field trims its
' text, checks it and shows or hides a shared status label. The accept handler sets CloseByOK and
' then clears it, after a message box, when the proxy is on and either value fails its check.
Partial Public Class FrmProxyServer

#Region " Load Save"

    Private Sub frmProxyServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Focus()

    End Sub

#End Region 'Load Save

#Region " Change Objects "

    Private Sub cbProxyVerwenden_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProxyVerwenden.CheckedChanged

        ' The four fields always follow the checkbox, so none can be edited while the proxy is
        ' off.
        If Me.cbProxyVerwenden.Checked Then

            Me.tbProxyServer.Enabled = True
            Me.tbProxyServerPort.Enabled = True
            Me.tbProxyServerUser.Enabled = True
            Me.tbProxyServerPasswort.Enabled = True

        Else

            Me.tbProxyServer.Enabled = False
            Me.tbProxyServerPort.Enabled = False
            Me.tbProxyServerUser.Enabled = False
            Me.tbProxyServerPasswort.Enabled = False

        End If

    End Sub

#End Region ' Change Objects

#Region " Behandlung Buttons "

    Private Sub buUebernehmen_Click(ByVal p_sender As System.Object, ByVal e As System.EventArgs)

        ' Set first and cleared only on a failed check, so an unchecked proxy always closes with
        ' OK. Example: checked with port "abc" fails checkPort, shows the message, and leaves
        ' CloseByOK False.
        Me.CloseByOK = True

        'ServerName und Port gültig ? (nur wenn der Proxy verwendet wird; sonst sind die Felder gesperrt)
        If Me.cbProxyVerwenden.Checked AndAlso (Not checkIPAdress(Me.tbProxyServer.Text, -1) OrElse Not checkPort(Me.tbProxyServerPort.Text)) Then
            ModMsgBox.MsgBox(PVscout.Sprache.Sprache.getText("ERR_SERVER_EINGABE"), MsgBoxStyle.Exclamation, "", 0UI, 0US, 0)
            Me.CloseByOK = False
        End If

    End Sub

    Private Sub buAbbrechen_Click(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

#End Region ' Behandlung Buttons

#Region " Textboxen "

    Private Sub tbProxyServer_LostFocus(ByVal p_sender As System.Object, ByVal e As System.EventArgs) Handles tbProxyServer.LostFocus

        ' Trimming before the check keeps surrounding spaces from failing it, and the field keeps
        ' the trimmed text.
        tbProxyServer.Text = tbProxyServer.Text.Trim

        ' labStatus is shared with the port field, so whichever of the two fields was left last
        ' decides its text and visibility.
        If Not checkIPAdress(Me.tbProxyServer.Text, -1) Then
            Me.labStatus.Text = Galnelio.Sprache.Sprache.getText("ERR_SERVER_EINGABE")
            Me.labStatus.Visible = True

        Else
            Me.labStatus.Text = String.Empty
            Me.labStatus.Visible = False

        End If

    End Sub

    Private Sub tbProxyServerPort_LostFocus(ByVal p_sender As System.Object, ByVal e As System.EventArgs) Handles tbProxyServerPort.LostFocus

        ' Trimmed before checkPort, as for the host field.
        tbProxyServerPort.Text = tbProxyServerPort.Text.Trim

        If Not checkPort(Me.tbProxyServerPort.Text) Then
            Me.labStatus.Text = Galnelio.Sprache.Sprache.getText("ERR_SERVER_INPUT")
            Me.labStatus.Visible = True

        Else
            Me.labStatus.Text = String.Empty
            Me.labStatus.Visible = False

        End If

    End Sub

#End Region 'Textboxen

End Class
