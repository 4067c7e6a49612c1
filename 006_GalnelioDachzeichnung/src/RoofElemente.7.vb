' Builds the panel's context-menu groups (history, zoom, rail extension and ballast) and decides
' which menu the parent control shows. Each Build method creates its item fields, names them, sets
' texts from CConst and wires click handlers. It then appends a separator and the items to the
' menu passed in and sets each item's starting Enabled state, so those fields exist only after
' that Build call has run. getContextMenu picks between two stored menus by
' isStrangVerschaltungActiv, and ContextMenuVonPVObjektUebernehmen puts either an item's own menu
' or that pick on Parent.ContextMenu.
Imports Menue = Galnelio.Zeichnung.Controls.Menue
Imports Galnelio.Sprache
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
Implements IControlMultiLanguage

    Private Sub BuildContextMenuVerlauf(ByVal p_ContextMenu As ContextMenu)
        verlaufSep = New Menue.MenuItem()
        verlaufVorItem = New MenuItem()
        verlaufZurueckItem = New MenuItem()

        verlaufSep.Name = "verlaufSep"
        verlaufSep.Text = CConst.MenuSeparator
        verlaufVorItem.Name = "verlaufVorItem"
        verlaufZurueckItem.Name = "verlaufZurueckItem"

        AddHandler verlaufVorItem.Click, AddressOf Me.verlaufVorItem_Click
        AddHandler verlaufZurueckItem.Click, AddressOf Me.verlaufZurueckItem_Click
        
        ' The order of the Add calls is the display order, so the separator comes first and splits
        ' this group from whatever entries the menu already holds.
        p_ContextMenu.MenuItems.Add(verlaufSep)
        p_ContextMenu.MenuItems.Add(verlaufVorItem)
        p_ContextMenu.MenuItems.Add(verlaufZurueckItem)

        verlaufSep.Enabled = True
        ' Both history entries start disabled, so neither Click handler can fire until their
        ' Enabled flag is set to True.
        verlaufVorItem.Enabled = False
        verlaufZurueckItem.Enabled = False


    End Sub

    Private Sub BuildContextMenuZoom(ByVal p_ContextMenu As ContextMenu)

        ' cmZoom is only a parent entry with no Click handler; the three zoom actions become its
        ' children and the separator goes at the top level.
        cmZoom = New Menue.MenuItem()
        cmZoomFit = New Menue.MenuItem()
        cmZoomIn = New Menue.MenuItem()
        cmZoomOut = New Menue.MenuItem()
        cmZoomSep = New Menue.MenuItem()

        cmZoomSep.Name = "cmZoomSep"
        cmZoom.Name = "cmZoom"
        cmZoomFit.Name = "cmZoomFit"
        cmZoomIn.Name = "cmZoomIn"
        cmZoomOut.Name = "cmZoomOut"

        cmZoomSep.Text = CConst.MenuSeparator
        cmZoom.Text = CConst.cmZoom
        cmZoomFit.Text = CConst.cmZoomFit
        cmZoomIn.Text = CConst.cmZoomIn
        cmZoomOut.Text = CConst.cmZoomOut

        AddHandler cmZoomFit.Click, AddressOf Me.zoomFit_ContextMenueClick
        AddHandler cmZoomIn.Click, AddressOf Me.zoomIn_ContextMenueClick
        AddHandler cmZoomOut.Click, AddressOf Me.zoomOut_ContextMenueClick

        ' The zoom children go into cmZoom.MenuItems rather than p_ContextMenu, so they open as a
        ' cascading submenu under the single cmZoom entry.
        cmZoom.MenuItems.Add(Me.cmZoomFit)
        cmZoom.MenuItems.Add(cmZoomIn)
        cmZoom.MenuItems.Add(cmZoomOut)
        p_ContextMenu.MenuItems.Add(Me.cmZoomSep)
        p_ContextMenu.MenuItems.Add(cmZoom)
    End Sub

    Private Sub BuildContextMenuSchienenVerlaengerungItems(ByVal p_contextMenu As ContextMenu)
        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem = New Menue.MenuItem()
        schienenVonModulfeldZumLastenSparrenVerlaengernItem = New Menue.MenuItem()
        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem = New Menue.MenuItem()
        schienenVonModulfeldZumLastenPfettenVerlaengernItem = New Menue.MenuItem()
        SchienenVerlaengerungSep = New Menue.MenuItem()

        SchienenVerlaengerungSep.Name = "SchienenVerlaengerungSep"
        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Name = "schienenVonModulfeldZumNaechstenSparrenVerlaengernItem"
        schienenVonModulfeldZumLastenSparrenVerlaengernItem.Name = "schienenVonModulfeldZumLastenSparrenVerlaengernItem"
        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Name = "schienenVonModulfeldZumNaechstenPfettenVerlaengernItem"
        schienenVonModulfeldZumLastenPfettenVerlaengernItem.Name = "schienenVonModulfeldZumLastenPfettenVerlaengernItem"

        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Text = CConst.schienenBisNaechstenSparrenVerlaengern
        schienenVonModulfeldZumLastenSparrenVerlaengernItem.Text = CConst.schienenBisLastenSparrenVerlaengern
        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Text = CConst.schienenBisNaechstenPfettenVerlaengern
        schienenVonModulfeldZumLastenPfettenVerlaengernItem.Text = CConst.schienenBisLastenPfettenVerlaengern
        SchienenVerlaengerungSep.Text = CConst.MenuSeparator

        ' Some handler names differ in case from the field names (for example
        ' SchienenVonModulfeldZumNaechstenpfettenVerlaengernItem_Click); Visual Basic identifiers
        ' are case-insensitive, so they still bind.
        AddHandler Me.schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Click, AddressOf SchienenVonModulfeldZumNaechstenSparrenVerlaengernItem_Click
        AddHandler Me.schienenVonModulfeldZumLastenSparrenVerlaengernItem.Click, AddressOf schienenVonModulfeldZumLastenSparrenVerlaengernItem_Click
        AddHandler Me.schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Click, AddressOf SchienenVonModulfeldZumNaechstenpfettenVerlaengernItem_Click
        AddHandler Me.schienenVonModulfeldZumLastenPfettenVerlaengernItem.Click, AddressOf schienenVonModulfeldZumLastenpfettenVerlaengernItem_Click

        p_contextMenu.MenuItems.Add(SchienenVerlaengerungSep)
        p_contextMenu.MenuItems.Add(schienenVonModulfeldZumNaechstenSparrenVerlaengernItem)
        p_contextMenu.MenuItems.Add(schienenVonModulfeldZumLastenSparrenVerlaengernItem)
        p_contextMenu.MenuItems.Add(schienenVonModulfeldZumNaechstenPfettenVerlaengernItem)
        p_contextMenu.MenuItems.Add(schienenVonModulfeldZumLastenPfettenVerlaengernItem)

        ' Only the separator starts enabled; all four extension entries start disabled and cannot
        ' be clicked until enabled.
        SchienenVerlaengerungSep.Enabled = True
        schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Enabled = False
        schienenVonModulfeldZumLastenSparrenVerlaengernItem.Enabled = False
        schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Enabled = False
        schienenVonModulfeldZumLastenPfettenVerlaengernItem.Enabled = False
    End Sub

    ''' <summary>
    ''' The parameter is ByRef, but the method only adds to its MenuItems and never reassigns it, so
    ''' the caller's reference stays the same.
    ''' </summary>
    Public Sub BuildContextMenuBallast(ByRef p_ContextMenu As ContextMenu)
        BallastItem = New Menue.MenuItem()
        BallastErhoehenItem = New Menue.MenuItem()
        BallastVerringernItem = New Menue.MenuItem()
        BallastSep = New Menue.MenuItem()

        BallastItem.Name = "BallastItem"
        BallastErhoehenItem.Name = "BallastErhoehenItem"
        BallastVerringernItem.Name = "BallastVerringernItem"

        BallastItem.Text = CConst.m_BallastItemText
        BallastErhoehenItem.Text = CConst.m_BallastErhoehenItemText
        BallastVerringernItem.Text = CConst.m_BallastVerringernItemText

        AddHandler BallastErhoehenItem.Click, AddressOf BallastErhoehenItem_Click
        AddHandler BallastVerringernItem.Click, AddressOf BallastVerringernItem_Click

        BallastItem.MenuItems.Add(BallastErhoehenItem)
        BallastItem.MenuItems.Add(BallastVerringernItem)
        ' The separator is added before its Text and Name are set; this works because the
        ' collection holds the same object that the later assignments change.
        p_ContextMenu.MenuItems.Add(BallastSep)
        p_ContextMenu.MenuItems.Add(BallastItem)
        BallastSep.Text = CConst.MenuSeparator
        BallastSep.Name = "BallastSep"

        ' The parent BallastItem starts disabled while both children are enabled; a disabled
        ' parent entry cannot be opened, so the children stay unreachable until BallastItem itself
        ' is enabled.
        BallastItem.Enabled = False
        BallastErhoehenItem.Enabled = True
        BallastVerringernItem.Enabled = True
        BallastSep.Enabled = False
    End Sub

    Public Function getContextMenu() As ContextMenu
        ' When the flag is True, the Strangverschaltung menu replaces the normal menu entirely;
        ' nothing is merged.
        If Me.isStrangVerschaltungActiv Then
            Return Me.m_StrangverschaltungContextMenu
        Else
            Return Me.m_ContextMenu
        End If
    End Function

    Public Sub UpdateMenuItemNachModulDeselect()
        Me.SetMenuItemVisible("Schiene abschneiden", False, Nothing)
    End Sub

    Private Sub ContextMenuVonPVObjektUebernehmen(ByVal p_PVObjekt As Galnelio.Dachzeichnung.Controls.Item)
        ' AndAlso short-circuits, so a Nothing item is never dereferenced; a Nothing, hidden or
        ' menu-less item all fall back to getContextMenu, e.g. a visible item whose ContextMenu is
        ' Nothing yields m_ContextMenu or m_StrangverschaltungContextMenu.
        If Not p_PVObjekt Is Nothing AndAlso p_PVObjekt.Visible AndAlso Not p_PVObjekt.ContextMenu Is Nothing Then
            ' The menu is set on the parent control, not on this panel, so Parent must be non-null
            ' before this runs or the assignment throws.
            Me.Parent.ContextMenu = p_PVObjekt.ContextMenu
        Else
            Me.Parent.ContextMenu = Me.getContextMenu()
        End If

    End Sub

End Class
