' Builds the right-click menu entries for the roof panel: one method appends an editing submenu
' and the other a selection submenu to a ContextMenu passed in by the caller. Each item is stored
' in a class field so that other members of this partial class can reach it later to switch it on
' or off. Each item's Click event is wired to a handler of this class. When either method returns,
' every entry is disabled except the leading separator of the edit menu. The two methods are
' independent, and the order in which they are called decides which submenu comes first.
Imports Galnelio.Zeichnung.Controls
Imports Galnelio.Zeichnung.Controls.Menue


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage


#Region "Contextmenus"

    ''' <summary>
    ''' Creates the edit submenu with paste, rail-extension, coordinate and statics entries, then
    ''' appends it to p_ContextMenu after a separator. Each call makes new instances and overwrites
    ''' the fields. Calling it twice on the same menu would therefore add a second copy, and the
    ''' fields would point only at the newest one.
    ''' </summary>
    Private Sub BuildContextMenuBearbeiten(ByVal p_ContextMenu As ContextMenu)

        bearbeitenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        bearbeitenSep = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        bearbeitenItem.Name = "bearbeitenItem"
        ' This True does not last: bearbeitenItem is set to False near the end of the method,
        ' after its children have been added.
        bearbeitenItem.Enabled = True
        bearbeitenSep.Text = "-"
        bearbeitenSep.Name = "bearbeitenSep"
        bearbeitenItem.Text = "Copy"

        ' Both paste entries start disabled and are hooked to their own Click handlers before any
        ' selection exists.
        pasteStoerobjektItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        pasteStoerobjektItem.Name = "pasteStoerobjektItem"
        pasteStoerobjektItem.Text = "Paste Disturb Object"
        bearbeitenItem.MenuItems.Add(pasteStoerobjektItem)
        pasteStoerobjektItem.Enabled = False
        AddHandler pasteStoerobjektItem.Click, AddressOf PasteStoerobjektItem_Click

        pastePVModulItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        pastePVModulItem.Name = "pastePVModulItem"
        pastePVModulItem.Text = "Paste PV-Module"
        bearbeitenItem.MenuItems.Add(pastePVModulItem)
        pastePVModulItem.Enabled = False
        AddHandler pastePVModulItem.Click, AddressOf PastePVModulItem_Click

        ' This separator inside the submenu divides the paste entries from the rail-extension
        ' entries below it.
        pasteSep = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        pasteSep.Name = "pasteSep"
        pasteSep.Text = "-"
        pasteSep.Enabled = False
        bearbeitenItem.MenuItems.Add(pasteSep)

        ' The four rail-extension entries follow one pattern: create, name, label, add, disable,
        ' wire. Each is bound to its own handler.
        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Name = "schienenVonModulfeldZumNaechstenSparrenVerlaengernItem"
        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Text = "Schienen vom Modulfeld zum Sparren verlängern"
        bearbeitenItem.MenuItems.Add(schienenVonModulfeldZumNaechstenSparrenVerlaengernItem)
        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Enabled = False
        AddHandler schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Click, AddressOf SchienenVonModulfeldZumNaechstenSparrenVerlaengernItem_Click

        schienenVonModulfeldZumLastenSparrenVerlaengernItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        schienenVonModulfeldZumLastenSparrenVerlaengernItem.Name = "schienenVonModulfeldZumLastenSparrenVerlaengernItem"
        schienenVonModulfeldZumLastenSparrenVerlaengernItem.Text = "Schienen vom Modulfeld zum Sparren verlängern"
        bearbeitenItem.MenuItems.Add(schienenVonModulfeldZumLastenSparrenVerlaengernItem)
        schienenVonModulfeldZumLastenSparrenVerlaengernItem.Enabled = False
        AddHandler schienenVonModulfeldZumLastenSparrenVerlaengernItem.Click, AddressOf schienenVonModulfeldZumLastenSparrenVerlaengernItem_Click

        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Name = "schienenVonModulfeldZumNaechstenPfettenVerlaengernItem"
        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Text = "Schienen vom Modulfeld zum Pfetten verlängern"
        bearbeitenItem.MenuItems.Add(schienenVonModulfeldZumNaechstenPfettenVerlaengernItem)
        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Enabled = False
        AddHandler schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Click, AddressOf SchienenVonModulfeldZumNaechstenpfettenVerlaengernItem_Click

        schienenVonModulfeldZumLastenPfettenVerlaengernItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        schienenVonModulfeldZumLastenPfettenVerlaengernItem.Name = "schienenVonModulfeldZumLastenPfettenVerlaengernItem"
        schienenVonModulfeldZumLastenPfettenVerlaengernItem.Text = "Schienen vom Modulfeld zum Pfetten verlängern"
        bearbeitenItem.MenuItems.Add(schienenVonModulfeldZumLastenPfettenVerlaengernItem)
        schienenVonModulfeldZumLastenPfettenVerlaengernItem.Enabled = False
        AddHandler schienenVonModulfeldZumLastenPfettenVerlaengernItem.Click, AddressOf schienenVonModulfeldZumLastenpfettenVerlaengernItem_Click

        ' The handler MoveCoordinateOnRoof does not follow the _Click naming, but AddHandler only
        ' needs it to be compatible with the Click event delegate.
        moveCoordinateItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        moveCoordinateItem.Name = "moveCoordinateItem"
        moveCoordinateItem.Text = "Move Coordinate"
        moveCoordinateItem.Enabled = False
        bearbeitenItem.MenuItems.Add(moveCoordinateItem)
        AddHandler moveCoordinateItem.Click, AddressOf MoveCoordinateOnRoof

        ' The statics entry is the last child, so it appears at the bottom of the edit submenu.
        statikItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        statikItem.Name = "statikItem"
        statikItem.Text = "Statik anpassen"
        statikItem.Enabled = False
        bearbeitenItem.MenuItems.Add(statikItem)
        AddHandler statikItem.Click, AddressOf StatikAnpassen

        ' The parent is switched off only after all children are attached, so the whole edit
        ' submenu starts out disabled.
        bearbeitenItem.Enabled = False
        ' The separator is added before the submenu, so it draws a divider between whatever the
        ' caller already put in the menu and the edit entry.
        p_ContextMenu.MenuItems.Add(bearbeitenSep)
        p_ContextMenu.MenuItems.Add(bearbeitenItem)

    End Sub

    ''' <summary>
    ''' Creates the selection submenu with deselect, delete, copy, cut and multi-copy entries, then
    ''' appends it without a separator as the last entry of p_ContextMenu. As with the edit menu,
    ''' every call replaces the instances held in the fields.
    ''' </summary>
    Private Sub BuildContextMenuAuswahl(ByVal p_ContextMenu As ContextMenu)
        auswahlItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        auswahlDeleteAllSelectedModuleItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        auswahlDeselectModuleItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        auswahlDeselectStoerobjectItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        auswahlDeleteAllSelectedStoerobjectItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        auswahlCopy = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        auswahlCut = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        auswahlMultiCopy = New Galnelio.Zeichnung.Controls.Menue.MenuItem

        auswahlItem.Text = "Choice"
        auswahlDeleteAllSelectedModuleItem.Text = "Delete all Selected PV-Modules"
        auswahlDeselectModuleItem.Text = "Deselect PV-Module"
        auswahlDeselectStoerobjectItem.Text = "Deselect PV-Module"
        auswahlDeleteAllSelectedStoerobjectItem.Text = "Delete all Selected PV-Modules"
        auswahlCopy.Text = "Copy with Right Click"
        auswahlCut.Text = "Cut"
        auswahlMultiCopy.Text = "Copy Selected PV-Modules with Right Click"

        ' All eight items, the parent included, start disabled.
        auswahlItem.Enabled = False
        auswahlDeleteAllSelectedModuleItem.Enabled = False
        auswahlDeselectModuleItem.Enabled = False
        auswahlDeselectStoerobjectItem.Enabled = False
        auswahlDeleteAllSelectedStoerobjectItem.Enabled = False
        auswahlCopy.Enabled = False
        auswahlCut.Enabled = False
        auswahlMultiCopy.Enabled = False

        auswahlItem.Name = "auswahlItem"
        auswahlDeleteAllSelectedModuleItem.Name = "auswahlDeleteAllSelectedModuleItem"
        auswahlDeselectModuleItem.Name = "auswahlDeselectModuleItem"
        auswahlDeselectStoerobjectItem.Name = "auswahlDeselectStoerobjectItem"
        auswahlDeleteAllSelectedStoerobjectItem.Name = "auswahlDeleteAllSelectedStoerobjectItem"
        auswahlCopy.Name = "auswahlCopy"
        auswahlCut.Name = "auswahlCut"
        auswahlMultiCopy.Name = "auswahlMultiCopy"

        ' The Add order is the display order: module deselect and delete come first, then the
        ' disturb-object pair, then copy, cut and multi-copy.
        auswahlItem.MenuItems.Add(auswahlDeselectModuleItem)
        auswahlItem.MenuItems.Add(auswahlDeleteAllSelectedModuleItem)
        auswahlItem.MenuItems.Add(auswahlDeselectStoerobjectItem)
        auswahlItem.MenuItems.Add(auswahlDeleteAllSelectedStoerobjectItem)
        auswahlItem.MenuItems.Add(auswahlCopy)
        auswahlItem.MenuItems.Add(auswahlCut)
        auswahlItem.MenuItems.Add(auswahlMultiCopy)

        auswahlDeleteAllSelectedModuleItem.Shortcut = Shortcut.Del
        auswahlDeleteAllSelectedStoerobjectItem.Shortcut = Shortcut.Del

        ' Every child gets its Click handler here, before the submenu is attached to the context
        ' menu.
        AddHandler auswahlDeselectModuleItem.Click, AddressOf DeselectModuleItem_Click
        AddHandler auswahlDeleteAllSelectedModuleItem.Click, AddressOf DeleteAllSelectedModuleItem_Click
        AddHandler auswahlDeselectStoerobjectItem.Click, AddressOf DeselectDisturbObjectItem_Click
        AddHandler auswahlDeleteAllSelectedStoerobjectItem.Click, AddressOf DeleteAllSelectedDisturbObjekts_Click
        AddHandler auswahlCopy.Click, AddressOf copySelection_itemClick
        AddHandler auswahlCut.Click, AddressOf CutSelection_itemClick
        AddHandler auswahlMultiCopy.Click, AddressOf multicopySelection_itemClick

        ' This repeats the False set above, so multi-copy is still off when the submenu is
        ' attached.
        auswahlMultiCopy.Enabled = False
        ' The selection submenu lands after any entries already in the menu, such as the edit
        ' submenu if BuildContextMenuBearbeiten ran first on the same menu.
        p_ContextMenu.MenuItems.Add(auswahlItem)

    End Sub

#End Region

End Class
