<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDachzeichnungReset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDachzeichnungReset))
        Me.chkDacheckpunkte = New Galnelio.Controls.CheckBoxLanguage()
        Me.chkDachkonstruktion = New Galnelio.Controls.CheckBoxLanguage()
        Me.chkPVModule = New Galnelio.Controls.CheckBoxLanguage()
        Me.labBeschreibung = New Galnelio.Controls.LabelLanguage()
        Me.chkSperrflaechen = New Galnelio.Controls.CheckBoxLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(242, 244)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(353, 244)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(112, 242)
        '
        'chkDacheckpunkte
        '
        Me.chkDacheckpunkte.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDacheckpunkte.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.chkDacheckpunkte.Location = New System.Drawing.Point(16, 120)
        Me.chkDacheckpunkte.Name = "chkDacheckpunkte"
        Me.chkDacheckpunkte.Size = New System.Drawing.Size(437, 20)
        Me.chkDacheckpunkte.TabIndex = 68
        Me.chkDacheckpunkte.Text = "chkDacheckpunkte"
        Me.chkDacheckpunkte.TextKey = Nothing
        Me.chkDacheckpunkte.UseVisualStyleBackColor = True
        '
        'chkDachkonstruktion
        '
        Me.chkDachkonstruktion.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDachkonstruktion.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.chkDachkonstruktion.Location = New System.Drawing.Point(16, 146)
        Me.chkDachkonstruktion.Name = "chkDachkonstruktion"
        Me.chkDachkonstruktion.Size = New System.Drawing.Size(437, 20)
        Me.chkDachkonstruktion.TabIndex = 69
        Me.chkDachkonstruktion.Text = "chkDachkonstruktion"
        Me.chkDachkonstruktion.TextKey = Nothing
        Me.chkDachkonstruktion.UseVisualStyleBackColor = True
        '
        'chkPVModule
        '
        Me.chkPVModule.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPVModule.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.chkPVModule.Location = New System.Drawing.Point(16, 172)
        Me.chkPVModule.Name = "chkPVModule"
        Me.chkPVModule.Size = New System.Drawing.Size(437, 20)
        Me.chkPVModule.TabIndex = 70
        Me.chkPVModule.Text = "chkPVModule"
        Me.chkPVModule.TextKey = Nothing
        Me.chkPVModule.UseVisualStyleBackColor = True
        '
        'labBeschreibung
        '
        Me.labBeschreibung.BackColor = System.Drawing.Color.Transparent
        Me.labBeschreibung.Location = New System.Drawing.Point(16, 44)
        Me.labBeschreibung.Name = "labBeschreibung"
        Me.labBeschreibung.Size = New System.Drawing.Size(442, 72)
        Me.labBeschreibung.TabIndex = 71
        Me.labBeschreibung.Text = resources.GetString("labBeschreibung.Text")
        Me.labBeschreibung.TextKey = "DachzeichnungComponentReset"
        '
        'chkSperrflaechen
        '
        Me.chkSperrflaechen.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSperrflaechen.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.chkSperrflaechen.Location = New System.Drawing.Point(16, 198)
        Me.chkSperrflaechen.Name = "chkSperrflaechen"
        Me.chkSperrflaechen.Size = New System.Drawing.Size(437, 20)
        Me.chkSperrflaechen.TabIndex = 72
        Me.chkSperrflaechen.Text = "chkSperrflaechen"
        Me.chkSperrflaechen.TextKey = Nothing
        Me.chkSperrflaechen.UseVisualStyleBackColor = True
        '
        'FrmDachzeichnungReset
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(468, 277)
        Me.Controls.Add(Me.chkSperrflaechen)
        Me.Controls.Add(Me.labBeschreibung)
        Me.Controls.Add(Me.chkPVModule)
        Me.Controls.Add(Me.chkDachkonstruktion)
        Me.Controls.Add(Me.chkDacheckpunkte)
        Me.Name = "FrmDachzeichnungReset"
        Me.Title = ""
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.chkDacheckpunkte, 0)
        Me.Controls.SetChildIndex(Me.chkDachkonstruktion, 0)
        Me.Controls.SetChildIndex(Me.chkPVModule, 0)
        Me.Controls.SetChildIndex(Me.labBeschreibung, 0)
        Me.Controls.SetChildIndex(Me.chkSperrflaechen, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkDacheckpunkte As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDachkonstruktion As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkPVModule As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labBeschreibung As Galnelio.Controls.LabelLanguage
    Friend WithEvents chkSperrflaechen As Galnelio.Controls.CheckBoxLanguage
End Class
