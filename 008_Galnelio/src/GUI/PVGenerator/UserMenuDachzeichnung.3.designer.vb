Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame


    Friend WithEvents mitVerschattungMonatsschattenMaerz As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenApril As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenMai As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenJuni As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenJuli As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenAugust As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenSeptember As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenOktober As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenNovember As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenDezember As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulAnsicht As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemGestellsystemAnsicht As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemStatikBerechnen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeperatorVorZoom As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemSeperatorStatikBerechnen As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemSeperatorNennleistungBerechnen As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSchattenEntfernen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
