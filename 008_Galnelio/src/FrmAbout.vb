' An about dialog that closes when the form or the version label is clicked or Escape is pressed,
' and hands the sales address or a support mail to the shell through Process.Start.
Imports PVscout.Sprache

Public Class FrmAbout

    ''' <summary>
    ''' Being private, this constructor lets only code inside this class create the dialog.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Events verarbeiten"
    Private Sub Me_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub FrmAbout_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub labAdresse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labAdresse.Click
        Process.Start(strLinkVertriebAnschrift)
    End Sub

    Private Sub labLinkETU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labKontakt.Click
        ' The subject carries the application's product version, so the default mail client opens
        ' a message that already names the running version.
        Process.Start("mailto:" & strSupportEMail & "?subject=Support PVscout " & Application.ProductVersion)

    End Sub

    Private Sub labVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labVersion.Click
        Me.Close()
    End Sub
#End Region

End Class
