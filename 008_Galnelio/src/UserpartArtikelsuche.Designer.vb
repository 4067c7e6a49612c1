<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserpartArtikelsuche
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserpartArtikelsuche))
        Me.tb_Suchobjekt = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.btnStartSuche = New Galnelio.Controls.ButtonLanguage()
        Me.SuspendLayout()
        '
        'tb_Suchobjekt
        '
        Me.tb_Suchobjekt.CheckMinMaxValue = False
        Me.tb_Suchobjekt.NotEmpty = False
        Me.tb_Suchobjekt.Location = New System.Drawing.Point(0, 2)
        Me.tb_Suchobjekt.MaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.tb_Suchobjekt.Name = "tb_Suchobjekt"
        Me.tb_Suchobjekt.Size = New System.Drawing.Size(180, 21)
        Me.tb_Suchobjekt.TabIndex = 0
        Me.tb_Suchobjekt.TextKey = Nothing
        Me.tb_Suchobjekt.Maske = Galnelio.Globals.Enums.Maske.Text
        '
        'btnStartSuche
        '
        Me.btnStartSuche.BackgroundImage = CType(resources.GetObject("btnStartSuche.BackgroundImage"), System.Drawing.Image)
        Me.btnStartSuche.Location = New System.Drawing.Point(188, 0)
        Me.btnStartSuche.Name = "btnStartSuche"
        Me.btnStartSuche.Size = New System.Drawing.Size(140, 23)
        Me.btnStartSuche.TabIndex = 1
        Me.btnStartSuche.TextKey = "Btn_Suche"
        Me.btnStartSuche.ToolTipTextNummer = "ToolTipTextSuche"
        '
        'UserpartArtikelsuche
        '
        Me.Controls.Add(Me.btnStartSuche)
        Me.Controls.Add(Me.tb_Suchobjekt)
        Me.Name = "UserpartArtikelsuche"
        Me.Size = New System.Drawing.Size(330, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb_Suchobjekt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents btnStartSuche As Galnelio.Controls.ButtonLanguage

End Class
