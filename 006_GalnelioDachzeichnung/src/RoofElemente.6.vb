' Builds two parts of the panel's right-click menu: a module submenu and a single
' roof-construction entry. Each builder creates new menu items, keeps most of them in class-level
' fields, wires their Click events to handlers and appends them to the ContextMenu the caller
' passes in. Captions are left empty here and several items start hidden, so their text and
' visibility must be set elsewhere. Calling a builder twice replaces the fields and appends a
' second set of items to the given menu.
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Roof
Imports Galnelio.Dachzeichnung.Roof.Raster
Imports Galnelio.Zeichnung.Controls
Imports Galnelio.Helper
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage


#Region "Variable"


    ''' <summary>
    ''' The submenu shows entries in the order of the Add calls: add, landscape add, select all,
    ''' delete all, add-on, separator, properties.
    ''' </summary>
    Private Sub BuildContextMenuModule(ByVal p_ContextMenu As ContextMenu)
        ' These four directional items are locals, so after this method they can be reached only
        ' through addOnPVModulMenuItem.MenuItems and their Click handlers.
        Dim addModulBottomItem As Zeichnung.Controls.Menue.MenuItem = Nothing
        Dim addModulLeftItem As Zeichnung.Controls.Menue.MenuItem = Nothing
        Dim addModulRightItem As Zeichnung.Controls.Menue.MenuItem = Nothing
        Dim addModulTopItem As Zeichnung.Controls.Menue.MenuItem = Nothing

        modulItem = New Zeichnung.Controls.Menue.MenuItem()
        modulItem.Name = "MItem"
        modulItem.Text = ""
        modulItem.Visible = True

        addModulItem = New Zeichnung.Controls.Menue.MenuItem()
        addModulItem.Name = "AddMitem"
        addModulItem.Text = ""
        modulItem.MenuItems.Add(addModulItem)
        AddHandler addModulItem.Click, AddressOf AddModulItem_Click

        addModulQuerformatItem = New Zeichnung.Controls.Menue.MenuItem()
        addModulQuerformatItem.Text = ""
        addModulQuerformatItem.Name = "QuerformatItem"
        modulItem.MenuItems.Add(addModulQuerformatItem)
        AddHandler addModulQuerformatItem.Click, AddressOf AddModulQuerformatItem_Click

        selectAllModuleItem = New Zeichnung.Controls.Menue.MenuItem()
        selectAllModuleItem.Text = ""
        selectAllModuleItem.Visible = True
        selectAllModuleItem.Name = "SelectAll"
        modulItem.MenuItems.Add(selectAllModuleItem)
        ' Ctrl+A is bound to select all, but ShowShortcut False keeps the key text from being
        ' drawn beside the entry.
        selectAllModuleItem.Shortcut = Shortcut.CtrlA
        selectAllModuleItem.ShowShortcut = False
        AddHandler selectAllModuleItem.Click, AddressOf SelectModuleItem_Click

        deleteAllModuleItem = New Zeichnung.Controls.Menue.MenuItem()
        deleteAllModuleItem.Name = "DeleteAll"
        deleteAllModuleItem.Text = ""
        ' Delete all starts hidden while its siblings are visible; nothing in this method shows
        ' it.
        deleteAllModuleItem.Visible = False
        modulItem.MenuItems.Add(deleteAllModuleItem)
        AddHandler deleteAllModuleItem.Click, AddressOf DeleteAllModuleItem_Click

        ' The add-on entry gets no Click handler and acts only as a parent for the four
        ' directional items below; it also starts hidden, so those items cannot be reached until
        ' it is shown.
        addOnPVModulMenuItem = New Zeichnung.Controls.Menue.MenuItem()
        addOnPVModulMenuItem.Name = "AddOnMenuItem"
        addOnPVModulMenuItem.Text = ""
        modulItem.MenuItems.Add(addOnPVModulMenuItem)
        addOnPVModulMenuItem.Visible = False

        addModulLeftItem = New Zeichnung.Controls.Menue.MenuItem()
        ' The directional items get an empty Name, unlike the named entries above, so they cannot
        ' be told apart by Name.
        addModulLeftItem.Name = ""
        addModulLeftItem.Text = ""
        addOnPVModulMenuItem.MenuItems.Add(addModulLeftItem)
        addModulLeftItem.Visible = True
        AddHandler addModulLeftItem.Click, AddressOf AddModulLeftMenueItem_Click

        addModulTopItem = New Zeichnung.Controls.Menue.MenuItem()
        addModulTopItem.Name = ""
        addModulTopItem.Text = ""
        addOnPVModulMenuItem.MenuItems.Add(addModulTopItem)
        addModulTopItem.Visible = True
        AddHandler addModulTopItem.Click, AddressOf AddModulTopMenueItem_Click

        addModulRightItem = New Zeichnung.Controls.Menue.MenuItem()
        addModulRightItem.Name = ""
        addModulRightItem.Text = ""
        addOnPVModulMenuItem.MenuItems.Add(addModulRightItem)
        addModulRightItem.Visible = True
        AddHandler addModulRightItem.Click, AddressOf AddModulRightMenueItem_Click

        addModulBottomItem = New Zeichnung.Controls.Menue.MenuItem()
        addModulBottomItem.Name = ""
        addModulBottomItem.Text = ""
        addOnPVModulMenuItem.MenuItems.Add(addModulBottomItem)
        addModulBottomItem.Visible = True
        AddHandler addModulBottomItem.Click, AddressOf AddModulBottomMenueItem_Click

        ' No handler is attached, so this entry does nothing when clicked.
        sepModuleigenschaften = New Zeichnung.Controls.Menue.MenuItem()
        sepModuleigenschaften.Name = "SepMitem"
        sepModuleigenschaften.Text = ""
        modulItem.MenuItems.Add(sepModuleigenschaften)

        Moduleigenschaften = New Zeichnung.Controls.Menue.MenuItem()
        Moduleigenschaften.Name = "MProp"
        Moduleigenschaften.Text = ""
        Moduleigenschaften.Visible = True
        AddHandler Moduleigenschaften.Click, AddressOf EigenschaftItem_Click
        modulItem.MenuItems.Add(Moduleigenschaften)

        ' modulItem is attached to the caller's menu only after all its children have been added.
        p_ContextMenu.MenuItems.Add(modulItem)

    End Sub


    ''' <summary>
    ''' Adds one top-level item directly to the caller's menu rather than into a submenu; it starts
    ''' hidden and calls addDachkonstruktion_Click when clicked.
    ''' </summary>
    Private Sub BuildContextMenuDachkonstruktion(ByVal p_ContextMenu As ContextMenu)
        addDachkonstruktion = New Zeichnung.Controls.Menue.MenuItem()
        addDachkonstruktion.Name = "AddDachkon"
        addDachkonstruktion.Text = ""
        addDachkonstruktion.Visible = False

        AddHandler addDachkonstruktion.Click, AddressOf addDachkonstruktion_Click

        p_ContextMenu.MenuItems.Add(addDachkonstruktion)

    End Sub

#End Region

End Class
