Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl


#Region "Properties"
    Friend WithEvents iconLeiste As Galnelio.Controls.MenuStrip

    Friend WithEvents menuItemCut As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeparatorBearbeitenProperties As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemModulAnbauen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulAnbauenLinks As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulAnbauenRechts As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulAnbauenOben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulAnbauenUnten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage



    Friend WithEvents menuItemZoomPlus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemZoomMinus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeperatorAfterZoom As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemVerschattung As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeparatorAnsichtAnbauen As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemSeparatorAnbauenVerschieben As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemModulVerschieben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulVerschiebenLinks As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulVerschiebenRechts As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulVerschiebenOben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulVerschiebenUnten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeparatorVerschiebenModulAdd As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemModulAddLaengs As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulAddQuer As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemSeparatorModulAddHistory As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemHistoryBack As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemHistoryPre As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemLabAnbauen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModuleAnbauenAnzahl As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents menuItemModulAnbauenAnzahlEinheit As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemJahresschatten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemMonatsschatten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenJanuar As Galnelio.Controls.Menue.ToolStripMenuItemLanguage

    Friend WithEvents mitVerschattungMonatsschattenFebruar As Galnelio.Controls.Menue.ToolStripMenuItemLanguage


#End Region


End Class
End Namespace
