Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung

    ' Die Einträge der Werkzeugleiste (menuTool*) und des Kontextmenüs der Dachzeichnung
    ' (contextMenuDachzeichnung*), deren Klicks UserMenuDachzeichnung.5 mit Handles behandelt, wie
    ' die Menüeinträge in UserMenuDachzeichnung.2.Designer.vb.

    Friend WithEvents contextMenuDachzeichnungCopy As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungCut As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungModulAnbauenLinks As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungModulAnbauenOben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungModulAnbauenRechts As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungModulAnbauenUnten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungModulVerschiebenLinks As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungModulVerschiebenOben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungModulVerschiebenUnten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungPaste As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungZoomMinus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents contextMenuDachzeichnungZoomPlus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemCopy As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemPaste As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolCopy As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolCut As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolJahresschatten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolModulAnbauenLinks As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolModulAnbauenOben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolModulAnbauenRechts As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolModulAnbauenUnten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolModulVerschiebenLinks As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolModulVerschiebenOben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolModulVerschiebenUnten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolPaste As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolZoomMinus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolZoomPlus As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuToolNewLayout As Galnelio.Controls.Menue.ToolStripMenuItemLanguage

End Class
End Namespace
