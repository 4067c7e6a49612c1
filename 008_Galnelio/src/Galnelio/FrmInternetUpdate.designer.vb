Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInternetUpdate
    Inherits Galnelio.FrmBase

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

#Region "Windows Form-Designer generierter Code"

    'This code is needed by the Windows Form Designer.
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents BackgroundWorkerLizenzdatei As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorkerProgrammUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorkerStandorteUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorkerDatenbankupdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents labRemoteVersionProgramm As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbLokaleVersionProgramm As Galnelio.Controls.Label
    Friend WithEvents tbRemoteVersionProgramm As Galnelio.Controls.Label
    Friend WithEvents labLokaleVersionProgramm As Galnelio.Controls.LabelLanguage
    Friend WithEvents proBarProgrammUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents labProgrammUpdateWert As Galnelio.Controls.Label
    Friend WithEvents rtbStatus As System.Windows.Forms.RichTextBox
    Friend WithEvents cbDownloadErzwingen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labDatenbankUpdateWert As Galnelio.Controls.Label
    Friend WithEvents proBarDatenbankUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents grpProgramm As System.Windows.Forms.GroupBox
    Friend WithEvents grpDatenbank As System.Windows.Forms.GroupBox
    Friend WithEvents grpStatus As System.Windows.Forms.GroupBox
    Friend WithEvents cbProgrammUpdate As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDatenbankUpdate As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents grpStandorte As System.Windows.Forms.GroupBox
    Friend WithEvents labStandorteUpdateWert As Galnelio.Controls.Label
    Friend WithEvents labRemoteAnzahlStandorte As Galnelio.Controls.LabelLanguage
    Friend WithEvents proBarStandorteUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents tbRemoteAnzahlStandorte As Galnelio.Controls.Label
    Friend WithEvents cbStandortUpdate As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbEulaRed As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents buProxyServer As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbRemoteAnzahlDatenbanken As Galnelio.Controls.Label
    Friend WithEvents labEulaLink As Galnelio.Controls.LabelLanguage
    Friend WithEvents labRemoteAnzahlDatenbanken As Galnelio.Controls.LabelLanguage
    Friend WithEvents m_Timer As System.Windows.Forms.Timer
#End Region

End Class
End Namespace
