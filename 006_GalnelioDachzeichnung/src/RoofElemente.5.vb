' Builds the right-click menu for the string-wiring mode of the roof drawing panel, and stores
' every entry in a class field so that other code can reach it later.
' buildContextMenuStrangverschaltung creates the ContextMenu and adds the two automatic-wiring
' entries. It then passes that same menu to a fixed chain of sub-builders, and each one appends
' its own entries or submenus in call order. Every label is fetched once from the Sprache
' singleton by key. Every Click is wired with AddHandler to a handler in the class, and
' checkContextMenuStrangverschaltung is attached to Popup last, after the menu is complete.
Imports Galnelio.Zeichnung.Controls.Menue
Imports System.Windows.Forms
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Helper
Imports Galnelio.Interface.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Element-Variablen"


#Region "Ebenen"
#End Region ' Ebenen

#Region "Strangverschaltung"


#Region "ManuellesKabel"

#End Region ' ManuellesKabel

#Region "Strangverschaltung-AnschlussDose"
#End Region ' StrangverschaltungAnschlussDose

#Region "Strangverschaltung-Kabel"
#End Region ' StrangverschaltungKabel

#End Region ' Strangverschaltung

#End Region ' Element-Variablen


#Region "Element-Funktionen"


#Region "Strangverschaltung"
    ''' <summary>
    ''' Must run before the menu is shown, because it assigns all the menu item fields that the
    ''' click and popup handlers refer to. It also resets both selection helpers, so calling it
    ''' again starts with a fresh menu and no selected junction box or cable.
    ''' </summary>
    Private Sub buildContextMenuStrangverschaltung()
        ' A new ContextMenu replaces any earlier one held in the field, so items built by a
        ' previous call are not carried over.
        m_StrangverschaltungContextMenu = New System.Windows.Forms.ContextMenu()

        ' These two entries start the automatic vertical or horizontal wiring. They are created
        ' hidden, so they appear only if something later sets Visible to True.
        strangverschaltungVertikaleVerschaltungItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        strangverschaltungHorizontaleVerschaltungItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        strangverschaltungVertikaleVerschaltungItem.Visible = False
        strangverschaltungHorizontaleVerschaltungItem.Visible = False
        strangverschaltungVertikaleVerschaltungItem.Name = "strangverschaltungVertikaleVerschaltungItem"
        strangverschaltungHorizontaleVerschaltungItem.Name = "strangverschaltungHorizontaleVerschaltungItem"
        ' Labels are looked up in the current language at build time, and the trailing German
        ' comment gives the meaning of each key.
        strangverschaltungVertikaleVerschaltungItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.STRANGVERSCHALTUNG_VERTIKALE_VERSCHALTUNG)  'Vertikale Verschaltung
        strangverschaltungHorizontaleVerschaltungItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.STRANGVERSCHALTUNG_HORIZONTALE_VERSCHALTUNG)  'Horizontale Verschaltung
        'hinzufügen
        m_StrangverschaltungContextMenu.MenuItems.Add(strangverschaltungVertikaleVerschaltungItem)
        ' Entries appear in the menu in the order they are added. These two therefore come first,
        ' ahead of everything the sub-builders append.
        m_StrangverschaltungContextMenu.MenuItems.Add(strangverschaltungHorizontaleVerschaltungItem)
        'Ebenen
        ebenenItem.Visible = False
        ' The horizontal item's handler name is spelled
        ' PVModulEvent_StarteAutomatikHotizontaleVerschaltung and must be referenced exactly that
        ' way.
        AddHandler strangverschaltungVertikaleVerschaltungItem.Click, AddressOf PVModulEvent_StarteAutomatikVertikaleVerschaltung
        AddHandler strangverschaltungHorizontaleVerschaltungItem.Click, AddressOf PVModulEvent_StarteAutomatikHotizontaleVerschaltung

        ' The sub-builders append to the same menu in this order: PV module, manual cable,
        ' junction box, cable, string, then the view entries. Reordering these calls reorders the
        ' visible menu.
        buildContextMenuStrangverschaltungPVModul(m_StrangverschaltungContextMenu)
        buildContextMenuStrangverschaltungManuellesKabel(m_StrangverschaltungContextMenu)
        buildContextMenuStrangverschaltungAnschlussDose(m_StrangverschaltungContextMenu)
        buildContextMenuStrangverschaltungKabel(m_StrangverschaltungContextMenu)
        buildContextMenuStrangverschaltungStrang(m_StrangverschaltungContextMenu)

        'Ansicht
        BuildContextMenuAnsicht(m_StrangverschaltungContextMenu)

        ' WinForms raises Popup just before the menu is displayed, so this check runs on every
        ' opening, after all the items above already exist.
        AddHandler m_StrangverschaltungContextMenu.Popup, AddressOf checkContextMenuStrangverschaltung

        ' Passing Nothing clears both the junction-box selection and the cable selection at the
        ' end of the build.
        StrangverschaltungAnschlussDosenAuswahl.SetAuswahl(Nothing)
        StrangverschaltungKabelAuswahl.SetAuswahl(Nothing)
    End Sub
    ''' <summary>
    ''' Adds three flat entries for drawing a cable by hand: set further waypoints, finish the
    ''' cable, and cancel it. Each entry is created, labelled, made visible and wired to its own
    ''' Click handler, in that order.
    ''' </summary>
    Private Sub buildContextMenuStrangverschaltungManuellesKabel(ByVal p_ContextMenu As System.Windows.Forms.ContextMenu)
        KabelWegpunktItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        KabelWegpunktItem.Name = "KabelWegpunktItem"
        KabelWegpunktItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_MANUELL_VERSCHALTUNG_TITEL_WEGPUNKT) 'Weitere Kabelwegpunkte setzen
        ' All three entries start visible, unlike the automatic-wiring entries, which start
        ' hidden.
        KabelWegpunktItem.Visible = True
        AddHandler KabelWegpunktItem.Click, AddressOf KabelWegpunktItem_Click
        ManuellesKabelAbschliessenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        ManuellesKabelAbschliessenItem.Name = "ManuellesKabelAbschliessenItem"
        ManuellesKabelAbschliessenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_MANUELL_VERSCHALTUNG_TITEL_ABSCHLUSS) 'Kabel abschließen
        ManuellesKabelAbschliessenItem.Visible = True
        AddHandler ManuellesKabelAbschliessenItem.Click, AddressOf ManuellesKabelAbschliessenItem_Click
        ManuellesKabelAbbrechenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        ManuellesKabelAbbrechenItem.Name = "ManuellesKabelAbbrechenItem"
        ManuellesKabelAbbrechenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_MANUELL_VERSCHALTUNG_TITEL_ABBRECHEN) 'Kabel abbrechen
        ManuellesKabelAbbrechenItem.Visible = True
        AddHandler ManuellesKabelAbbrechenItem.Click, AddressOf ManuellesKabelAbbrechenItem_Click
        ' Added in the order waypoint, finish, cancel. They sit right after the PV module entries
        ' and before the junction-box submenu.
        p_ContextMenu.MenuItems.Add(KabelWegpunktItem)
        p_ContextMenu.MenuItems.Add(ManuellesKabelAbschliessenItem)
        p_ContextMenu.MenuItems.Add(ManuellesKabelAbbrechenItem)
    End Sub
#Region "StrangverschaltungAnschlussDose"
    ''' <summary>
    ''' Builds one parent item holding five sub-entries for junction boxes: select, deselect, set
    ''' cable start, set cable end and connect. The whole group is attached to the menu as a single
    ''' submenu.
    ''' </summary>
    Private Sub buildContextMenuStrangverschaltungAnschlussDose(ByVal p_ContextMenu As System.Windows.Forms.ContextMenu)
        'Anschlussdosen an String 
        StrangverschaltungAnschlussDosenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungAnschlussDosenItem.Name = "StrangverschaltungAnschlussDosenItem"
        StrangverschaltungAnschlussDosenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_ANSCHLUSSDOSE_ANSCHLUSSDOSEN)
        ' The parent starts hidden while each child is set visible. Whether the group shows up
        ' therefore depends only on this parent's Visible flag.
        StrangverschaltungAnschlussDosenItem.Visible = False

        '------
        'Anschlussdosen an String
        StrangverschaltungAnschlussDosenSelectierenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungAnschlussDosenSelectierenItem.Name = "StrangverschaltungAnschlussDosenSelectierenItem"
        StrangverschaltungAnschlussDosenSelectierenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_ANSCHLUSSDOSE_SELEKTIEREN)
        ' Children are added to the parent's own MenuItems, not to p_ContextMenu, so they appear
        ' only inside this submenu.
        StrangverschaltungAnschlussDosenItem.MenuItems.Add(StrangverschaltungAnschlussDosenSelectierenItem)
        StrangverschaltungAnschlussDosenSelectierenItem.Visible = True
        AddHandler StrangverschaltungAnschlussDosenSelectierenItem.Click, AddressOf StrangverschaltungAnschlussDosenSelectierenItem_Click

        StrangverschaltungAnschlussDosenDeselectierenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungAnschlussDosenDeselectierenItem.Name = "StrangverschaltungAnschlussDosenDeselectierenItem"
        StrangverschaltungAnschlussDosenDeselectierenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_ANSCHLUSSDOSE_DESELECTIEREN)
        StrangverschaltungAnschlussDosenItem.MenuItems.Add(StrangverschaltungAnschlussDosenDeselectierenItem)
        StrangverschaltungAnschlussDosenDeselectierenItem.Visible = True
        AddHandler StrangverschaltungAnschlussDosenDeselectierenItem.Click, AddressOf StrangverschaltungAnschlussDosenDeselectierenItem_Click

        StrangverschaltungAnschlussDosenKabelAnfangSetzenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Name = "StrangverschaltungAnschlussDosenKabelAnfangSetzenItem"
        StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_ANSCHLUSSDOSE_KABELANFANG)
        StrangverschaltungAnschlussDosenItem.MenuItems.Add(StrangverschaltungAnschlussDosenKabelAnfangSetzenItem)
        StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Visible = True
        AddHandler StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Click, AddressOf StrangverschaltungAnschlussDosenKabelAnfangSetzenItem_Click

        StrangverschaltungAnschlussDosenKabelEndeSetzenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Name = "StrangverschaltungAnschlussDosenKabelEndeSetzenItem"
        StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_ANSCHLUSSDOSE_KABELENDE)
        StrangverschaltungAnschlussDosenItem.MenuItems.Add(StrangverschaltungAnschlussDosenKabelEndeSetzenItem)
        StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Visible = True
        AddHandler StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Click, AddressOf StrangverschaltungAnschlussDosenKabelEndeSetzenItem_Click

        StrangverschaltungAnschlussDosenVerbindenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungAnschlussDosenVerbindenItem.Name = "StrangverschaltungAnschlussDosenVerbindenItem"
        StrangverschaltungAnschlussDosenVerbindenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_ANSCHLUSSDOSE_VERBINDEN)
        StrangverschaltungAnschlussDosenItem.MenuItems.Add(StrangverschaltungAnschlussDosenVerbindenItem)
        StrangverschaltungAnschlussDosenVerbindenItem.Visible = True
        AddHandler StrangverschaltungAnschlussDosenVerbindenItem.Click, AddressOf StrangverschaltungAnschlussDosenVerbindenItem_Click
        '--------
        p_ContextMenu.MenuItems.Add(StrangverschaltungAnschlussDosenItem)
    End Sub


#End Region ' StrangverschaltungAnschlussDose

#Region "Strangverschaltung-Kabel"
    ''' <summary>
    ''' Builds a parent item for cables with three sub-entries: select, deselect and delete. The
    ''' parent is then attached to the menu after the junction-box submenu.
    ''' </summary>
    Private Sub buildContextMenuStrangverschaltungKabel(ByVal p_ContextMenu As System.Windows.Forms.ContextMenu)
        'Kabel an String 
        StrangverschaltungKabelItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungKabelItem.Name = "StrangverschaltungKabelItem"
        StrangverschaltungKabelItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_KABEL_KABEL)
        ' As with the junction-box group, the parent starts hidden and its children are visible,
        ' so the parent alone controls whether the group appears.
        StrangverschaltungKabelItem.Visible = False
        '------
        'Kabel an String
        StrangverschaltungKabelSelectierenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungKabelSelectierenItem.Name = "StrangverschaltungKabelSelectierenItem"
        StrangverschaltungKabelSelectierenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_KABEL_SELEKTIEREN)
        ' Each child is added to the parent item and wired to its Click handler before the parent
        ' itself joins the menu.
        StrangverschaltungKabelItem.MenuItems.Add(StrangverschaltungKabelSelectierenItem)
        StrangverschaltungKabelSelectierenItem.Visible = True
        AddHandler StrangverschaltungKabelSelectierenItem.Click, AddressOf StrangverschaltungKabelSelectierenItem_Click

        StrangverschaltungKabelDeselectierenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungKabelDeselectierenItem.Name = "StrangverschaltungKabelDeselectierenItem"
        StrangverschaltungKabelDeselectierenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_KABEL_DESELECTIEREN)
        StrangverschaltungKabelItem.MenuItems.Add(StrangverschaltungKabelDeselectierenItem)
        StrangverschaltungKabelDeselectierenItem.Visible = True
        AddHandler StrangverschaltungKabelDeselectierenItem.Click, AddressOf StrangverschaltungKabelDeselectierenItem_Click

        StrangverschaltungKabelLoeschenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        StrangverschaltungKabelLoeschenItem.Name = "StrangverschaltungKabelLoeschenItem"
        StrangverschaltungKabelLoeschenItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_STRANGVERSCHALTUNG_KABEL_KABELLOESCHEN)
        StrangverschaltungKabelItem.MenuItems.Add(StrangverschaltungKabelLoeschenItem)
        StrangverschaltungKabelLoeschenItem.Visible = True
        AddHandler StrangverschaltungKabelLoeschenItem.Click, AddressOf StrangverschaltungKabelLoeschenItem_Click
        '--------
        KabelWegpunktItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        KabelWegpunktItem.Name = "KabelWegpunktItem"
        KabelWegpunktItem.Text = Sprache.GetInstance().getText(Sprache.Schluessel.EVENT_MANUELL_VERSCHALTUNG_TITEL_WEGPUNKT) 'Weitere Kabelwegpunkte setzen
        KabelWegpunktItem.Visible = False
        AddHandler KabelWegpunktItem.Click, AddressOf KabelWegpunktItem_Click

        ' Only the cable parent item is added to the menu here; its three children come along
        ' inside it.
        p_ContextMenu.MenuItems.Add(StrangverschaltungKabelItem)


    End Sub

#End Region ' StrangverschaltungKabel

#End Region ' Strangverschaltung
#End Region ' Element-Funktionen

End Class
