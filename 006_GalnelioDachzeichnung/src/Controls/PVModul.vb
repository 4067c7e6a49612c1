' Builds the right-click menu of a PV module on the roof drawing and holds the module's
' per-instance state: tilt, string wiring, mouse-drag positions, regions, ballast values and
' neighbour lists. buildContextMenu is the entry point: it checks the parent roof elements and
' builds either the full editing menu or the two-entry string wiring menu. Both builders assign a
' new menu to ContextMenu, pass it to setzeContextMenu and attach contextmenu_popup to its Popup
' event, so each call replaces the menu object instead of changing the existing one. Item names
' and captions come from numbered LRsn resource lookups.
Imports Galnelio.Interface.Statik
Imports Galnelio.Zeichnung.Controls

Namespace Controls
Partial Public Class PVModul
	Inherits Item

	Dim m_Neigung_Grad As Double
	Dim m_HasError As Boolean
	Dim m_IDAnschlussDose As Integer
	Dim m_StrangNummerFortlaufend As Integer
	Dim m_StrangColor As Integer
	Dim m_StrangNummerWR As Integer
	Dim m_Wechselrichter As Galnelio.Interface.Strangverschaltung.IWechselrichter
	Dim m_WRNummer As Integer
	Dim m_StrangVerschaltungFortlaufendeModulnummer As Integer
	Dim m_StrangVerschaltungAuslegungsRichtung As Galnelio.Typ.Richtung
	Dim m_IstVerschaltet As Boolean
	Dim m_VerlaengernMoeglich As VerlaengerungsMoeglichkeiten
	Dim newLocation As Point
	''' <summary>
	''' oldlocation is a PointF, while the other position and mouse fields are integer Points.
	''' </summary>
	Dim oldlocation As PointF
	Dim newMouseLocation As Point
	Dim oldMouselocation As Point
	Dim StartMousePositionOnRoof As Point
	Dim oldMouselocationInRaster As Point
	Dim firstMouselocationInRaster As Point
	Dim lastOffsetX As Integer
	Dim lastOffsetY As Integer
	Dim pvmPositionForRaster As Point
	Dim pvmPositionForRasterInMM As Point
	Dim repaint As Boolean
	Dim m_ModulRegion As Region
	Dim m_ModulRegionReal As Region
	Dim m_Modulabstand_mm As Size
	Dim m_Clicked As Boolean
	Dim m_Hochkant As Boolean
	Dim m_PositionInMM As Point
	' the frame of a selected module (default colour of the drawing settings); the module's pictures inset by its width
	Dim m_Penseleted As Pen = New Pen(New Farbeinstellungen().ModulumrahmungSelektiert)
	Dim m_Shiftflag As Boolean
	Dim m_HoeheZ_m As Decimal
	''' <summary>
	''' Two separate ballast results are kept side by side, the second in
	''' m_BallastierungstierungZweiterWert.
	''' </summary>
	Dim m_Ballastierungstierung As IBallastierung
	Dim m_BallastierungstierungZweiterWert As IBallastierung
	''' <summary>
	''' Neighbour modules in each of the four directions; every direction holds a list, so a module
	''' can have several neighbours on one side.
	''' </summary>
	Dim m_LinkeNachbarn As IList(Of PVModul)
	Dim m_RechteNachbarn As IList(Of PVModul)
	Dim m_ObereNachbarn As IList(Of PVModul)
	Dim m_UntereNachbarn As IList(Of PVModul)
	Dim m_PvGeneratorEinheit As IGeneratorEinheit

	''' <summary>
	''' These events use explicit delegate types, so subscribers must match those delegates'
	''' signatures.
	''' </summary>
	Public Event eventStrangZuruecksetzen As eventStrangZuruecksetzenEventHandler
	Public Event eventModulImStrangZuruecksetzen As eventModulImStrangZuruecksetzenEventHandler
	Public Event eventStarteAutomatikVertikaleVerschaltung As eventStarteAutomatikVertikaleVerschaltungEventHandler
	Public Event eventStarteAutomatikHotizontaleVerschaltung As eventStarteAutomatikHotizontaleVerschaltungEventHandler

	Public Overrides Sub buildContextMenu()
		' The standard editing menu is used only when a parent exists and reports IstAbgeleitet as
		' True. A module without parentRoofElemente falls through to the string wiring menu. This
		' also keeps buildContextMenuStandard from calling BuildContextMenuBallast on a missing
		' parent.
		If Me.parentRoofElemente IsNot Nothing AndAlso parentRoofElemente.IstAbgeleitet = True Then
			buildContextMenuStandard()
		Else
			buildContextMenuStrangverschaltung()
		End If
	End Sub

	''' <summary>
	''' Builds a menu with only the two automatic wiring commands, vertical and horizontal.
	''' </summary>
	Private Sub buildContextMenuStrangverschaltung()
		Dim contextMenu1 As New ContextMenu

		Dim menuItemVerlaengernAutomatikVertikal As New Menue.MenuItem
		menuItemVerlaengernAutomatikVertikal.Name = My.Resources.strLinkeMenues.LRsn(2486)
		menuItemVerlaengernAutomatikVertikal.Text = My.Resources.strLinkeMenues.LRsn(2568)
		Call contextMenu1.MenuItems.Add(menuItemVerlaengernAutomatikVertikal)
		' Both wiring entries are added disabled, so they cannot be clicked unless Enabled is
		' changed after construction.
		menuItemVerlaengernAutomatikVertikal.Enabled = False
		AddHandler menuItemVerlaengernAutomatikVertikal.Click, AddressOf strangverschaltungAutomatikVertikaleVerschaltung_Click

		Dim menuItemStrangverschaltungHotizontaleVerschaltung As New Menue.MenuItem
		menuItemStrangverschaltungHotizontaleVerschaltung.Name = My.Resources.strLinkeMenues.LRsn(2714)
		menuItemStrangverschaltungHotizontaleVerschaltung.Text = My.Resources.strLinkeMenues.LRsn(2800)
		Call contextMenu1.MenuItems.Add(menuItemStrangverschaltungHotizontaleVerschaltung)
		menuItemStrangverschaltungHotizontaleVerschaltung.Enabled = False
		AddHandler menuItemStrangverschaltungHotizontaleVerschaltung.Click, AddressOf strangverschaltungHotizontaleVerschaltung_Click

		' setzeContextMenu receives the menu only after both items are in it, and the Popup
		' handler is attached last, to that same object.
		Me.ContextMenu = contextMenu1
		setzeContextMenu(Me.ContextMenu)

		AddHandler Me.ContextMenu.Popup, AddressOf contextmenu_popup
	End Sub

	''' <summary>
	''' Builds the full editing menu in a fixed order. The order is: edit, the parent's ballast
	''' entries, a disabled edit entry, grid on and off, delete, copy, cut, a submenu for adding
	''' neighbouring modules, the entry named separatorItem, and Properties.
	''' </summary>
	Private Sub buildContextMenuStandard()
		Dim contextMenu1 As New ContextMenu

		Dim editModulItem As New Menue.MenuItem
		editModulItem.Name = My.Resources.strLinkeMenues.LRsn(1290)
		editModulItem.Text = My.Resources.strLinkeMenues.LRsn(2950)
		Call contextMenu1.MenuItems.Add(editModulItem)
		editModulItem.Enabled = True
		' The menu's edit command reuses the double-click handler, so editing from the menu and by
		' double-click run the same code. The disabled edit entry further down is wired to that
		' handler too.
		AddHandler editModulItem.Click, AddressOf pictureBox_DoubleClick

		' The parent roof elements add their ballast entries here, between the two edit entries,
		' so where they appear depends on this call order.
		parentRoofElemente.BuildContextMenuBallast(contextMenu1)

		Dim editModulItemInaktiv As New Menue.MenuItem
		editModulItemInaktiv.Name = My.Resources.strLinkeMenues.LRsn(1180)
		editModulItemInaktiv.Text = My.Resources.strLinkeMenues.LRsn(1208)
		Call contextMenu1.MenuItems.Add(editModulItemInaktiv)
		editModulItemInaktiv.Enabled = False
		AddHandler editModulItemInaktiv.Click, AddressOf pictureBox_DoubleClick

		Dim rasterAktivieren As New Menue.MenuItem
		rasterAktivieren.Name = My.Resources.strLinkeMenues.LRsn(3036)
		rasterAktivieren.Text = My.Resources.strLinkeMenues.LRsn(3080)
		' Grid activation starts enabled and grid deactivation starts disabled.
		rasterAktivieren.Enabled = True
		Call contextMenu1.MenuItems.Add(rasterAktivieren)
		AddHandler rasterAktivieren.Click, AddressOf rasterAktivierenItem_Click

		Dim rasterDeaktivieren As New Menue.MenuItem
		rasterDeaktivieren.Name = My.Resources.strLinkeMenues.LRsn(3180)
		rasterDeaktivieren.Text = My.Resources.strLinkeMenues.LRsn(3228)
		rasterDeaktivieren.Enabled = False
		Call contextMenu1.MenuItems.Add(rasterDeaktivieren)
		AddHandler rasterDeaktivieren.Click, AddressOf rasterDeaktivierenItem_Click

		Dim DeleteModulItem As New Menue.MenuItem
		DeleteModulItem.Name = My.Resources.strLinkeMenues.LRsn(1016)
		DeleteModulItem.Text = My.Resources.strLinkeMenues.LRsn(3332)
		Call contextMenu1.MenuItems.Add(DeleteModulItem)
		' Delete, copy and cut are all created disabled.
		DeleteModulItem.Enabled = False
		AddHandler DeleteModulItem.Click, AddressOf DeleteModulItem_Click

		Dim copyModulItem As New Menue.MenuItem
		copyModulItem.Name = My.Resources.strLinkeMenues.LRsn(1496)
		copyModulItem.Text = My.Resources.strLinkeMenues.LRsn(3416)
		Call contextMenu1.MenuItems.Add(copyModulItem)
		copyModulItem.Enabled = False
		AddHandler copyModulItem.Click, AddressOf copyModulItem_Click

		Dim cutModulItem As New Menue.MenuItem
		cutModulItem.Name = My.Resources.strLinkeMenues.LRsn(3498)
		cutModulItem.Text = My.Resources.strLinkeMenues.LRsn(3516)
		Call contextMenu1.MenuItems.Add(cutModulItem)
		cutModulItem.Enabled = False
		AddHandler cutModulItem.Click, AddressOf cutModulItem_Click

		' This parent entry has no Click handler of its own. It only opens the submenu holding the
		' four add-one-module commands and the grid removal command. Of these, only the removal
		' command starts disabled.
		Dim mi As New Menue.MenuItem
		mi.Name = My.Resources.strLinkeMenues.LRsn(3606)
		mi.Text = My.Resources.strLinkeMenues.LRsn(3624)
		Call contextMenu1.MenuItems.Add(mi)
		mi.Enabled = True

		Dim AddOneLeftItem As New Menue.MenuItem
		AddOneLeftItem.Name = My.Resources.strLinkeMenues.LRsn(3704)
		AddOneLeftItem.Text = My.Resources.strLinkeMenues.LRsn(3736)
		Call mi.MenuItems.Add(AddOneLeftItem)
		AddOneLeftItem.Enabled = True
		AddHandler AddOneLeftItem.Click, AddressOf AddOneLeftItem_Click

		Dim AddOneTopItem As New Menue.MenuItem
		AddOneTopItem.Name = My.Resources.strLinkeMenues.LRsn(3832)
		AddOneTopItem.Text = My.Resources.strLinkeMenues.LRsn(3862)
		Call mi.MenuItems.Add(AddOneTopItem)
		AddOneTopItem.Enabled = True
		AddHandler AddOneTopItem.Click, AddressOf AddOneTopItem_Click

		Dim AddOneRightItem As New Menue.MenuItem
		AddOneRightItem.Name = My.Resources.strLinkeMenues.LRsn(3956)
		AddOneRightItem.Text = My.Resources.strLinkeMenues.LRsn(3990)
		Call mi.MenuItems.Add(AddOneRightItem)
		AddOneRightItem.Enabled = True
		AddHandler AddOneRightItem.Click, AddressOf AddOneRightItem_Click

		Dim AddOneBottomItem As New Menue.MenuItem
		AddOneBottomItem.Name = My.Resources.strLinkeMenues.LRsn(4088)
		AddOneBottomItem.Text = My.Resources.strLinkeMenues.LRsn(4124)
		Call mi.MenuItems.Add(AddOneBottomItem)
		AddOneBottomItem.Enabled = True
		AddHandler AddOneBottomItem.Click, AddressOf AddOneBottomItem_Click

		Dim rasterModulEntfernen As New Menue.MenuItem
		rasterModulEntfernen.Name = My.Resources.strLinkeMenues.LRsn(4220)
		rasterModulEntfernen.Text = My.Resources.strLinkeMenues.LRsn(4264)
		Call mi.MenuItems.Add(rasterModulEntfernen)
		rasterModulEntfernen.Enabled = False
		AddHandler rasterModulEntfernen.Click, AddressOf rasterModulEntfernen_Click

		Dim separatorItem As New Menue.MenuItem
		separatorItem.Name = My.Resources.strLinkeMenues.LRsn(1700)
		separatorItem.Text = My.Resources.strLinkeMenues.LRsn(1010)
		Call contextMenu1.MenuItems.Add(separatorItem)

		' The menu is assigned and handed to setzeContextMenu before Properties is added.
		' Properties is therefore appended to the same object afterwards and is not in the menu
		' while setzeContextMenu runs.
		Me.ContextMenu = contextMenu1
		setzeContextMenu(Me.ContextMenu)

		Dim Properties As New Menue.MenuItem
		Properties.Name = My.Resources.strLinkeMenues.LRsn(4374)
		Properties.Text = My.Resources.strLinkeMenues.LRsn(4402)
		Properties.Enabled = False
		AddHandler Properties.Click, AddressOf propertyItemItem_Click
		Call Me.ContextMenu.MenuItems.Add(Properties)

		' The Popup handler is attached once per build, to the newly created menu only.
		AddHandler Me.ContextMenu.Popup, AddressOf contextmenu_popup
	End Sub

End Class
End Namespace
