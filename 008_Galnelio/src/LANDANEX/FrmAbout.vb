' Shows an about dialog that closes when the form or the version label is clicked or Escape is
' pressed, and opens the address label's text as a web page.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel


Namespace LANDANEX
Public Class FrmAbout

#Region " Events "
    Private Sub Me_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub FrmAbout_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub labAdresse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labAdresse.Click
        System.Diagnostics.Process.Start("http://" & labAdresse.Text)
    End Sub

    Private Sub labVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labVersion.Click
        Me.Close()
    End Sub
#End Region

#Region " Konstruktoren "
    ''' <summary>
    ''' Private, so only code inside this class can create the form.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Methoden "
#End Region

End Class
End Namespace
