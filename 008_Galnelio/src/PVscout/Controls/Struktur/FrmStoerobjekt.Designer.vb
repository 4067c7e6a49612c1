Imports Galnelio.Dachzeichnung.Controls
Namespace Global
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStoerobjekt
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. 
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStoerobjekt))
        Me.SuspendLayout()
        '
        'FrmBase
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(358, 384)
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(469, 377)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(228, 382)
        '
        'FrmStoerobjekt
        '
        Me.BackGroundColor = Style.Color.Allgemein.getDefaultBackColor()
        Me.ClientSize = New System.Drawing.Size(584, 417)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(557, 455)
        Me.Name = "FrmStoerobjekt"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents userStoerObjekt As UserStoerobjekt
End Class
End Namespace
