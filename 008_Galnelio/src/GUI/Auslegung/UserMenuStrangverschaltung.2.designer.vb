Namespace GUI.Auslegung
Partial Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl

    Friend WithEvents iconLeiste As Galnelio.Controls.MenuStrip
    Friend WithEvents menuItemAuslegungLinks As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemAuslegungRechts As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemAuslegungOben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemAuslegungUnten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeparatorZoom As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemZoomPlus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemZoomMinus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeparatorHistory As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemZurueck As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemVorwaerts As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSchatten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemJahresschatten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemMonatsschatten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenJanuar As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenFebruar As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenMaerz As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenApril As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenMai As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenJuni As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenJuli As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenAugust As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
End Class
End Namespace
