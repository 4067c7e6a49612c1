Namespace GUI.Warenkorb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserMonitoring
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserMonitoring))
        Me.grpStueckliste = New Galnelio.Controls.GroupBoxLanguage()
        Me.grpMonitoring = New Galnelio.Controls.GroupBoxLanguage()
        Me.labNennleistung_kWp = New Galnelio.Controls.LabelDescValueUnitLanguage()
        Me.labLinkZubehoer = New Galnelio.Controls.LabelLanguage()
        Me.labAuswahl = New Galnelio.Controls.LabelLanguage()
        Me.labLinkWechselrichter = New Galnelio.Controls.LabelLanguage()
        Me.comboAuswahl = New Galnelio.Controls.ComboBoxLanguage()
        Me.labNote = New Galnelio.Controls.LabelLanguage()
        Me.grpStueckliste.SuspendLayout()
        Me.grpMonitoring.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStueckliste
        '
        Me.grpStueckliste.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.grpStueckliste.Controls.Add(Me.grpMonitoring)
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
        'grpMonitoring
        '
        Me.grpMonitoring.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpMonitoring.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.grpMonitoring.Controls.Add(Me.labNote)
        Me.grpMonitoring.Controls.Add(Me.comboAuswahl)
        Me.grpMonitoring.Controls.Add(Me.labLinkWechselrichter)
        Me.grpMonitoring.Controls.Add(Me.labAuswahl)
        Me.grpMonitoring.Controls.Add(Me.labLinkZubehoer)
        Me.grpMonitoring.Controls.Add(Me.labNennleistung_kWp)
        Me.grpMonitoring.DrawFooter = True
        Me.grpMonitoring.Location = New System.Drawing.Point(0, 0)
        Me.grpMonitoring.Margin = New System.Windows.Forms.Padding(0)
        Me.grpMonitoring.Name = "grpMonitoring"
        Me.grpMonitoring.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpMonitoring.Size = New System.Drawing.Size(734, 180)
        Me.grpMonitoring.TabIndex = 6
        Me.grpMonitoring.TextKey = ""
        '
        'labNennleistung_kWp
        '
        Me.labNennleistung_kWp.AllowDrop = True
        Me.labNennleistung_kWp.Color = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labNennleistung_kWp.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labNennleistung_kWp.Location = New System.Drawing.Point(452, 19)
        Me.labNennleistung_kWp.Name = "labNennleistung_kWp"
        Me.labNennleistung_kWp.Size = New System.Drawing.Size(110, 23)
        Me.labNennleistung_kWp.TabIndex = 7
        Me.labNennleistung_kWp.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.labNennleistung_kWp.TextKey = Nothing
        Me.labNennleistung_kWp.TextKeyDescription = "GESAMT NENNLEISTUNG (AC)"
        Me.labNennleistung_kWp.TextKeyValue = "KWP"
        Me.labNennleistung_kWp.TextUnit = "kWp"
        Me.labNennleistung_kWp.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen3
        Me.labNennleistung_kWp.WidthDescription = 0
        Me.labNennleistung_kWp.WidthValue = 50
        '
        'labLinkZubehoer
        '
        Me.labLinkZubehoer.BackColor = System.Drawing.Color.Transparent
        Me.labLinkZubehoer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labLinkZubehoer.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labLinkZubehoer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labLinkZubehoer.Forecolor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labLinkZubehoer.Location = New System.Drawing.Point(30, 140)
        Me.labLinkZubehoer.Name = "labLinkZubehoer"
        Me.labLinkZubehoer.Size = New System.Drawing.Size(284, 24)
        Me.labLinkZubehoer.TabIndex = 4
        Me.labLinkZubehoer.Text = "Mehr Informationen zum Zubehör?"
        Me.labLinkZubehoer.TextKey = "Mehr Informationen zum Zubehör?"
        Me.labLinkZubehoer.UseCompatibleTextRendering = True
        '
        'labAuswahl
        '
        Me.labAuswahl.BackColor = System.Drawing.Color.Transparent
        Me.labAuswahl.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labAuswahl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labAuswahl.Forecolor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labAuswahl.Location = New System.Drawing.Point(20, 20)
        Me.labAuswahl.Name = "labAuswahl"
        Me.labAuswahl.Size = New System.Drawing.Size(136, 25)
        Me.labAuswahl.TabIndex = 6
        Me.labAuswahl.Text = "STUECKKUNDENMONITORINGPAKET"
        Me.labAuswahl.TextKey = "STUECKKUNDENMONITORINGPAKET"
        Me.labAuswahl.UseCompatibleTextRendering = True
        '
        'labLinkWechselrichter
        '
        Me.labLinkWechselrichter.BackColor = System.Drawing.Color.Transparent
        Me.labLinkWechselrichter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labLinkWechselrichter.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labLinkWechselrichter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labLinkWechselrichter.Forecolor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labLinkWechselrichter.Location = New System.Drawing.Point(30, 110)
        Me.labLinkWechselrichter.Name = "labLinkWechselrichter"
        Me.labLinkWechselrichter.Size = New System.Drawing.Size(312, 24)
        Me.labLinkWechselrichter.TabIndex = 3
        Me.labLinkWechselrichter.Text = "Mehr Informationen zu WR?"
        Me.labLinkWechselrichter.TextKey = "Mehr Informationen zu WR?"
        Me.labLinkWechselrichter.UseCompatibleTextRendering = True
        '
        'comboAuswahl
        '
        Me.comboAuswahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboAuswahl.Backcolor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboAuswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboAuswahl.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.comboAuswahl.ForeColor = System.Drawing.Color.White
        Me.comboAuswahl.Forecolor = System.Drawing.Color.White
        Me.comboAuswahl.FormattingEnabled = True
        Me.comboAuswahl.Location = New System.Drawing.Point(162, 20)
        Me.comboAuswahl.Name = "comboAuswahl"
        Me.comboAuswahl.Size = New System.Drawing.Size(284, 22)
        Me.comboAuswahl.TabIndex = 5
        '
        'labNote
        '
        Me.labNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labNote.BackColor = System.Drawing.Color.Transparent
        Me.labNote.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labNote.Forecolor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labNote.Location = New System.Drawing.Point(20, 50)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(713, 50)
        Me.labNote.TabIndex = 2
        Me.labNote.Text = resources.GetString("labNote.Text")
        Me.labNote.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.labNote.TextKey = ""
        Me.labNote.UseCompatibleTextRendering = True
        '
        'UserMonitoring
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpStueckliste)
        Me.Name = "UserMonitoring"
        Me.Size = New System.Drawing.Size(734, 558)
        Me.TextKey = ""
        Me.grpStueckliste.ResumeLayout(False)
        Me.grpMonitoring.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStueckliste As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labLinkZubehoer As Galnelio.Controls.LabelLanguage
    Friend WithEvents labLinkWechselrichter As Galnelio.Controls.LabelLanguage
    Friend WithEvents labNote As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboAuswahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpMonitoring As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labAuswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents labNennleistung_kWp As Galnelio.Controls.LabelDescValueUnitLanguage
End Class
End Namespace
