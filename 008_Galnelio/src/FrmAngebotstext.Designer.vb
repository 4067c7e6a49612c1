<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAngebotstext
	Inherits FrmBase

	'Form overrides dispose to clean up the component list.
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAngebotstext))
		Me.tbAngebotstext = New Galnelio.Controls.TextBox
		Me.buNotizUebernehmen = New Galnelio.Controls.ButtonLanguage
		Me.SuspendLayout()
		'
		'buFrmBaseOk
		'
		Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
		Me.buFrmBaseOk.Location = New System.Drawing.Point(478, 232)
		Me.buFrmBaseOk.TabIndex = 1
		Me.buFrmBaseOk.TextKey = "Qbertdab"
		'
		'buFrmBaseClose
		'
		Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
		Me.buFrmBaseClose.Location = New System.Drawing.Point(589, 210)
		'
		'buFrmBaseApply
		'
		Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.BackgroundImage"), System.Drawing.Image)
		Me.buFrmBaseApply.Location = New System.Drawing.Point(589, 232)
		'
		'tbAngebotstext
		'
		Me.tbAngebotstext.AcceptsReturn = True
		Me.tbAngebotstext.AcceptsTab = True
		Me.tbAngebotstext.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tbAngebotstext.Backcolor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.tbAngebotstext.Backcolor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.tbAngebotstext.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.tbAngebotstext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
		Me.tbAngebotstext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.tbAngebotstext.Location = New System.Drawing.Point(3, 36)
		Me.tbAngebotstext.MaxLength = 500
		Me.tbAngebotstext.Multiline = True
		Me.tbAngebotstext.Name = "tbAngebotstext"
		Me.tbAngebotstext.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.tbAngebotstext.Size = New System.Drawing.Size(689, 171)
		Me.tbAngebotstext.TabIndex = 2
		'
		'buNotizUebernehmen
		'
		Me.buNotizUebernehmen.AllowDrop = True
		Me.buNotizUebernehmen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.buNotizUebernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.buNotizUebernehmen.BackgroundImage = CType(resources.GetObject("buNotizUebernehmen.BackgroundImage"), System.Drawing.Image)
		Me.buNotizUebernehmen.Cursor = System.Windows.Forms.Cursors.Default
		Me.buNotizUebernehmen.DrawPicture = False
		Me.buNotizUebernehmen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.buNotizUebernehmen.Location = New System.Drawing.Point(3, 210)
		Me.buNotizUebernehmen.Name = "buNotizUebernehmen"
		Me.buNotizUebernehmen.Picture2Draw = Nothing
		Me.buNotizUebernehmen.Picture2DrawDefault = Nothing
		Me.buNotizUebernehmen.Picture2DrawHover = Nothing
		Me.buNotizUebernehmen.Size = New System.Drawing.Size(175, 21)
		Me.buNotizUebernehmen.TabIndex = 2
		Me.buNotizUebernehmen.TextKey = "BuUebername"
		'
		'FrmAngebotstext
		'
		Me.AcceptButton = Me.buFrmBaseClose
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(704, 250)
		Me.Controls.Add(Me.buNotizUebernehmen)
		Me.Controls.Add(Me.tbAngebotstext)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.MinimumSize = New System.Drawing.Size(700, 250)
		Me.Name = "FrmAngebotstext"
		Me.Controls.SetChildIndex(Me.tbAngebotstext, 0)
		Me.Controls.SetChildIndex(Me.buNotizUebernehmen, 0)
		Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
		Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
		Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents tbAngebotstext As Galnelio.Controls.TextBox
	Protected WithEvents buNotizUebernehmen As Galnelio.Controls.ButtonLanguage
End Class
