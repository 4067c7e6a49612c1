Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung
  Inherits Galnelio.UserControl

	Friend WithEvents tsmiNennleistungsvorschlagMitAkku As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
	Friend WithEvents tsmiNennleistungsvorschlagOhneAkku As Galnelio.Controls.Menue.ToolStripMenuItemLanguage

	Friend WithEvents menuItemSeparatorZiegelraster As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tsmiZiegelRaster As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
	Friend WithEvents tsmiWindrose As Galnelio.Controls.Menue.ToolStripMenuItemLanguage

#Region "Schattendesign"
	Friend WithEvents tsmiLegendeSchatten As Global.Galnelio.Controls.Menue.ToolStripMenuItemLanguage

	Friend WithEvents tsmiSchattenLegendeAnzeigen As Global.Galnelio.Controls.Menue.ToolStripMenuItemLanguage
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tsmiSchattenSehrHoch As Global.Galnelio.Controls.Menue.ToolStripMenuItemLanguage
	Friend WithEvents tsmiSchattenHoch As Global.Galnelio.Controls.Menue.ToolStripMenuItemLanguage
	Friend WithEvents tsmiSchattenNormal As Global.Galnelio.Controls.Menue.ToolStripMenuItemLanguage
	Friend WithEvents tsmiSchattenNiedrig As Global.Galnelio.Controls.Menue.ToolStripMenuItemLanguage
	Friend WithEvents tsmiSchattenSehrNiedrig As Global.Galnelio.Controls.Menue.ToolStripMenuItemLanguage
#End Region

End Class
End Namespace
