Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl

    Friend WithEvents ContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemAddAktueller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAddParent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRemoveSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelLanguage115 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage116 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ListView As Galnelio.Controls.ListView
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonLanguageReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents LabelLanguage25 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxLanguage15 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents LabelLanguage18 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage105 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage31 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage83 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ButtonLanguageReset7 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox


End Class
End Namespace
