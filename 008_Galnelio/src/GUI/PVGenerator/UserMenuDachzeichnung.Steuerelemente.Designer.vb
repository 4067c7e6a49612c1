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

    ' Die Einträge, die die Teile von UserMenuDachzeichnung ansprechen, ohne dass ein Designer sie
    ' deklariert; UserMenuDachzeichnung.Konstruktor.vb legt sie an.
    Friend WithEvents menuItemAnsicht As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemAnsichtSeite As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents toolStripSeparatorAnsicht1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripSeparatorAnsicht2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripSeparatorAnsicht3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemCutAndCopy As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemPictureSize As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemZoom As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemShaded As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents MenueItemModulbelegungStatusMenueLoeschen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulbelegungBearbeiten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulbelegungVerschieben As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemModulAnbauenMenu As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemLanguage As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemDachdrehung As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemHubLastenSetzen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemModulbelegungLoeschen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemMenueModulBelegungLoeschenAuswahl As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemMenueReihenfolgeAendern As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemPlanInformation As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemEnergieBedarfSetzen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemImportFromLastgangDetektor As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemAkkuSkizzeEinsetzen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemImportFromAreader As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents m_btToolBarAzimuth As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_btAnsicht3DHaus As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_btToolBarDach As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparatorDach As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripLabelAkku As System.Windows.Forms.ToolStripLabel
    Friend WithEvents toolStripLabelNennleistung As System.Windows.Forms.ToolStripLabel
    Friend WithEvents AkkuNennleistungtoolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents chkHochkant As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents chkQuer As Galnelio.Controls.Menue.ToolStripMenuItemLanguage

End Class
End Namespace
