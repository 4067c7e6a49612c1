Namespace GUI.Warenkorb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserStueckliste
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserStueckliste))
        Me.grpStueckliste = New Galnelio.Controls.GroupBoxLanguage()
        Me.labDescText = New Galnelio.Controls.LabelLanguage()
        Me.lvListe = New Galnelio.Controls.ListView()
        Me.buSettingsExport = New Galnelio.Controls.ButtonLanguage()
        Me.buExport = New Galnelio.Controls.ButtonLanguage()
        Me.buArtikelHinzufuegen = New Galnelio.Controls.ButtonLanguage()
        Me.buQuavitecBestellung = New Galnelio.Controls.ButtonLanguage()
        Me.grpStueckliste.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStueckliste
        '
        Me.grpStueckliste.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpStueckliste.Controls.Add(Me.buQuavitecBestellung)
        Me.grpStueckliste.Controls.Add(Me.buArtikelHinzufuegen)
        Me.grpStueckliste.Controls.Add(Me.buExport)
        Me.grpStueckliste.Controls.Add(Me.buSettingsExport)
        Me.grpStueckliste.Controls.Add(Me.lvListe)
        Me.grpStueckliste.Controls.Add(Me.labDescText)
        Me.grpStueckliste.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpStueckliste.DrawFooter = False
        Me.grpStueckliste.Location = New System.Drawing.Point(0, 0)
        Me.grpStueckliste.Margin = New System.Windows.Forms.Padding(0)
        Me.grpStueckliste.Name = "grpStueckliste"
        Me.grpStueckliste.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpStueckliste.Size = New System.Drawing.Size(734, 558)
        Me.grpStueckliste.TabIndex = 2
        Me.grpStueckliste.Text = ""
        Me.grpStueckliste.TextKey = Nothing
        '
        'labDescText
        '
        Me.labDescText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labDescText.BackColor = System.Drawing.Color.Transparent
        Me.labDescText.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labDescText.ForeColor = System.Drawing.Color.Black
        Me.labDescText.Forecolor = System.Drawing.Color.Black
        Me.labDescText.Location = New System.Drawing.Point(210, 525)
        Me.labDescText.Name = "labDescText"
        Me.labDescText.Size = New System.Drawing.Size(10, 31)
        Me.labDescText.TabIndex = 48
        Me.labDescText.Text = ""
        Me.labDescText.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.labDescText.TextKey = "WARENKORB_STUECKLISTE_BUARTIKELHINZUFUEGEN_BREITE_TOOLTIP"
        Me.labDescText.Visible = False
        '
        'lvListe
        '
        Me.lvListe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvListe.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lvListe.Backcolor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lvListe.Forecolor = System.Drawing.Color.Black
        Me.lvListe.FullRowSelect = True
        Me.lvListe.Location = New System.Drawing.Point(20, 5)
        Me.lvListe.Margin = New System.Windows.Forms.Padding(20, 5, 20, 0)
        Me.lvListe.MultiSelect = False
        Me.lvListe.Name = "lvListe"
        Me.lvListe.RowHeigth = 16
        Me.lvListe.Size = New System.Drawing.Size(687, 510)
        Me.lvListe.Sorted = True
        Me.lvListe.TabIndex = 0
        Me.lvListe.UseCompatibleStateImageBehavior = False
        Me.lvListe.View = System.Windows.Forms.View.Details
        '
        'buSettingsExport
        '
        Me.buSettingsExport.AllowDrop = True
        Me.buSettingsExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buSettingsExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buSettingsExport.BackgroundImage = CType(resources.GetObject("buSettingsExport.BackgroundImage"), System.Drawing.Image)
        Me.buSettingsExport.Cursor = System.Windows.Forms.Cursors.Default
        Me.buSettingsExport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buSettingsExport.Location = New System.Drawing.Point(423, 525)
        Me.buSettingsExport.Margin = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.buSettingsExport.Name = "buSettingsExport"
        Me.buSettingsExport.Size = New System.Drawing.Size(140, 23)
        Me.buSettingsExport.TabIndex = 2
        Me.buSettingsExport.TextKey = "WARENKORB_STUECKLISTE_BUSETTINGSEXPORT"
        '
        'buExport
        '
        Me.buExport.AllowDrop = True
        Me.buExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buExport.BackgroundImage = CType(resources.GetObject("buExport.BackgroundImage"), System.Drawing.Image)
        Me.buExport.Cursor = System.Windows.Forms.Cursors.Default
        Me.buExport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buExport.Location = New System.Drawing.Point(568, 525)
        Me.buExport.Margin = New System.Windows.Forms.Padding(0, 10, 20, 10)
        Me.buExport.Name = "buExport"
        Me.buExport.Size = New System.Drawing.Size(140, 23)
        Me.buExport.TabIndex = 3
        Me.buExport.TextKey = "WARENKORB_STUECKLISTE_BUEXPORT"
        '
        'buArtikelHinzufuegen
        '
        Me.buArtikelHinzufuegen.AllowDrop = True
        Me.buArtikelHinzufuegen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.buArtikelHinzufuegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buArtikelHinzufuegen.BackgroundImage = CType(resources.GetObject("buArtikelHinzufuegen.BackgroundImage"), System.Drawing.Image)
        Me.buArtikelHinzufuegen.Cursor = System.Windows.Forms.Cursors.Default
        Me.buArtikelHinzufuegen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buArtikelHinzufuegen.Location = New System.Drawing.Point(20, 525)
        Me.buArtikelHinzufuegen.Margin = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.buArtikelHinzufuegen.Name = "buArtikelHinzufuegen"
        Me.buArtikelHinzufuegen.Size = New System.Drawing.Size(140, 23)
        Me.buArtikelHinzufuegen.TabIndex = 1
        Me.buArtikelHinzufuegen.TextKey = "WARENKORB_STUECKLISTE_BUARTIKELHINZUFUEGEN"
        '
        'buQuavitecBestellung
        '
        Me.buQuavitecBestellung.AllowDrop = True
        Me.buQuavitecBestellung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buQuavitecBestellung.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buQuavitecBestellung.BackgroundImage = CType(resources.GetObject("buQuavitecBestellung.BackgroundImage"), System.Drawing.Image)
        Me.buQuavitecBestellung.Cursor = System.Windows.Forms.Cursors.Default
        Me.buQuavitecBestellung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buQuavitecBestellung.Location = New System.Drawing.Point(274, 525)
        Me.buQuavitecBestellung.Margin = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.buQuavitecBestellung.Name = "buQuavitecBestellung"
        Me.buQuavitecBestellung.Size = New System.Drawing.Size(140, 23)
        Me.buQuavitecBestellung.TabIndex = 49
        Me.buQuavitecBestellung.TextKey = "PHOTOVOLTAIK_STUECKLISTE_BUADULOBESTELLUNG"
        Me.buQuavitecBestellung.Visible = False
        '
        'UserStueckliste
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpStueckliste)
        Me.Name = "UserStueckliste"
        Me.Size = New System.Drawing.Size(734, 558)
        Me.TextKey = ""
        Me.grpStueckliste.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStueckliste As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents lvListe As Galnelio.Controls.ListView
    Friend WithEvents buArtikelHinzufuegen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSettingsExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labDescText As Galnelio.Controls.LabelLanguage
    Friend WithEvents buQuavitecBestellung As Galnelio.Controls.ButtonLanguage

End Class
End Namespace
