' Builds the roof-drawing menu's controls in code. Every strip item, drop-down entry and context
' entry that the other parts of the class reach by field is created here and given a Name equal to
' its field. Each is then hung into one of three containers: the toolbar iconLeiste, the drop-down
' of another item, or the control's ContextMenuStrip. The constructor runs InitializeComponent,
' then InitializeSteuerelemente, then init_menuLeiste. Helpers such as pruefeZwischenablage,
' pruefeHistory and pruefeStatik read item fields that stay Nothing until this method assigns
' them. The toolbar joins Controls only after it holds all its items.
Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung

    ''' <summary>
    ''' Das Menü der Dachzeichnung: der Designer legt seine Leiste an, InitializeSteuerelemente die
    ''' Einträge, die die Teile der Klasse mit Namen ansprechen, init_menuLeiste gibt ihnen Bilder,
    ''' Texte und Klicks.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Has to come between the other two calls, because it assigns the item fields that
        ' init_menuLeiste and the enabling helpers rely on. Swapping it with init_menuLeiste would
        ' have that step meet fields that are still Nothing.
        InitializeSteuerelemente()
        ' Last of the three steps and the end of the constructor, so the menu is complete once New
        ' returns; Anzeigen only has to set Titel, Bezeichnung, Dachzeichnung and Visible.
        init_menuLeiste()
    End Sub

    ''' <summary>
    ''' Legt jeden Eintrag an, der nur deklariert ist, schlicht angeordnet: ein Eintrag, dessen Name
    ''' mit dem Namen eines anderen Menüeintrags beginnt, steht in dessen Untermenü (die Monate unter
    ''' menuItemMonatsschatten, die Schattenwinkel unter tsmiLegendeSchatten), die Einträge des
    ''' Kontextmenüs (contextMenuDachzeichnung*) im Kontextmenü, alle anderen in der Leiste iconLeiste.
    ''' </summary>
    Private Sub InitializeSteuerelemente()
        ' The toolbar is created first because most later Items.Add calls target it.
        ' OnControlAdded and OnControlRemoved size the whole control from iconLeiste.Bottom, so
        ' this strip sets the menu's base height.
        Me.iconLeiste = New Galnelio.Controls.MenuStrip() With {.Name = "iconLeiste"}
        ' Items are only created in this first block and placed in the second. The order of the
        ' later Add calls, not of these New calls, decides where each entry appears.
        Me.menuItemCut = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemCut"}
        Me.menuItemSeparatorBearbeitenProperties = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorBearbeitenProperties"}
        ' menuItemModulAnbauen and menuItemModulVerschieben are the two parents whose Links,
        ' Rechts, Oben and Unten entries go into their drop-downs. The menuTool* and
        ' contextMenuDachzeichnung* direction entries are separate objects, not shared with these.
        Me.menuItemModulAnbauen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnbauen"}
        Me.menuItemModulAnbauenLinks = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnbauenLinks"}
        Me.menuItemModulAnbauenRechts = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnbauenRechts"}
        Me.menuItemModulAnbauenOben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnbauenOben"}
        Me.menuItemModulAnbauenUnten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnbauenUnten"}
        ' Zoom steps exist as three separate pairs: these two and menuToolZoomPlus/Minus in the
        ' toolbar, and contextMenuDachzeichnungZoomPlus/Minus in the context menu. Enabling or
        ' hiding one pair leaves the others as they are.
        Me.menuItemZoomPlus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemZoomPlus"}
        Me.menuItemZoomMinus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemZoomMinus"}
        Me.menuItemSeperatorAfterZoom = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeperatorAfterZoom"}
        Me.menuItemVerschattung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemVerschattung"}
        Me.menuItemSeparatorAnsichtAnbauen = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorAnsichtAnbauen"}
        Me.menuItemSeparatorAnbauenVerschieben = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorAnbauenVerschieben"}
        Me.menuItemModulVerschieben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulVerschieben"}
        Me.menuItemModulVerschiebenLinks = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulVerschiebenLinks"}
        Me.menuItemModulVerschiebenRechts = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulVerschiebenRechts"}
        Me.menuItemModulVerschiebenOben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulVerschiebenOben"}
        Me.menuItemModulVerschiebenUnten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulVerschiebenUnten"}
        Me.menuItemSeparatorVerschiebenModulAdd = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorVerschiebenModulAdd"}
        Me.menuItemModulAddLaengs = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAddLaengs"}
        Me.menuItemModulAddQuer = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAddQuer"}
        Me.menuItemSeparatorModulAddHistory = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorModulAddHistory"}
        ' These are the two items pruefeHistory enables from m_warHistoryBackAktiv and
        ' m_warHistoryPreAktiv when the page is activated. They sit side by side in the toolbar
        ' right after menuItemSeparatorModulAddHistory.
        Me.menuItemHistoryBack = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemHistoryBack"}
        Me.menuItemHistoryPre = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemHistoryPre"}
        Me.menuItemLabAnbauen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemLabAnbauen"}
        ' Spelled with "Module", this text box does not share the prefix menuItemModulAnbauen and
        ' is added to the toolbar itself, after menuItemLabAnbauen.
        ' menuItemModulAnbauenAnzahlEinheit, by contrast, goes into the Anbauen drop-down. Being a
        ' ToolStripTextBox, it wraps a hosted TextBox, and that TextBox is what receives the
        ' minimum size.
        Me.menuItemModuleAnbauenAnzahl = New System.Windows.Forms.ToolStripTextBox() With {.Name = "menuItemModuleAnbauenAnzahl"}
        ' das Anzahlfeld des Anbauens: ohne Mindestbreite legt die Leiste es unter Mono 0 Pixel breit an
        Me.menuItemModuleAnbauenAnzahl.TextBox.MinimumSize = New System.Drawing.Size(40, 0)
        Me.menuItemModulAnbauenAnzahlEinheit = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnbauenAnzahlEinheit"}
        Me.menuItemJahresschatten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemJahresschatten"}
        ' Parent of the twelve month entries, added in calendar order with January first. With
        ' nothing else in this drop-down, a month's index in DropDownItems is its month number
        ' minus one; Mai, for example, is at index 4.
        Me.menuItemMonatsschatten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemMonatsschatten"}
        Me.mitVerschattungMonatsschattenJanuar = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenJanuar"}
        Me.mitVerschattungMonatsschattenFebruar = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenFebruar"}
        Me.mitVerschattungMonatsschattenMaerz = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenMaerz"}
        Me.mitVerschattungMonatsschattenApril = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenApril"}
        Me.mitVerschattungMonatsschattenMai = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenMai"}
        Me.mitVerschattungMonatsschattenJuni = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenJuni"}
        Me.mitVerschattungMonatsschattenJuli = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenJuli"}
        Me.mitVerschattungMonatsschattenAugust = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenAugust"}
        Me.mitVerschattungMonatsschattenSeptember = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenSeptember"}
        Me.mitVerschattungMonatsschattenOktober = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenOktober"}
        Me.mitVerschattungMonatsschattenNovember = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenNovember"}
        Me.mitVerschattungMonatsschattenDezember = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "mitVerschattungMonatsschattenDezember"}
        Me.menuItemModulAnsicht = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnsicht"}
        Me.menuItemGestellsystemAnsicht = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemGestellsystemAnsicht"}
        ' The item pruefeStatik enables only while m_istStatikUngueltig is set. In the toolbar it
        ' is followed by three separators in a row.
        Me.menuItemStatikBerechnen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemStatikBerechnen"}
        Me.menuItemSeperatorVorZoom = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeperatorVorZoom"}
        Me.menuItemSeperatorStatikBerechnen = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeperatorStatikBerechnen"}
        Me.menuItemSeperatorNennleistungBerechnen = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeperatorNennleistungBerechnen"}
        Me.tsmiSchattenEntfernen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenEntfernen"}
        ' Both Nennleistungsvorschlag entries sit together in the toolbar.
        ' berechneNennleistungsVorschlag raises its event between eventWaitingStatusChanged(True)
        ' and eventWaitingStatusChanged(False), so a listener to the waiting status sees the
        ' request bracketed on both sides.
        Me.tsmiNennleistungsvorschlagMitAkku = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiNennleistungsvorschlagMitAkku"}
        Me.tsmiNennleistungsvorschlagOhneAkku = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiNennleistungsvorschlagOhneAkku"}
        Me.menuItemSeparatorZiegelraster = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorZiegelraster"}
        Me.tsmiZiegelRaster = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiZiegelRaster"}
        Me.tsmiWindrose = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiWindrose"}
        ' tsmiLegendeSchatten receives a drop-down of six entries: tsmiSchattenLegendeAnzeigen
        ' first, then the five levels from SehrHoch down to SehrNiedrig, in that order.
        Me.tsmiLegendeSchatten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiLegendeSchatten"}
        Me.tsmiSchattenLegendeAnzeigen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenLegendeAnzeigen"}
        Me.tsmiSchattenSehrHoch = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenSehrHoch"}
        Me.tsmiSchattenHoch = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenHoch"}
        Me.tsmiSchattenNormal = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenNormal"}
        Me.tsmiSchattenNiedrig = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenNiedrig"}
        Me.tsmiSchattenSehrNiedrig = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenSehrNiedrig"}
        Me.contextMenuDachzeichnungCopy = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungCopy"}
        Me.contextMenuDachzeichnungCut = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungCut"}
        Me.contextMenuDachzeichnungModulAnbauenLinks = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungModulAnbauenLinks"}
        Me.contextMenuDachzeichnungModulAnbauenOben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungModulAnbauenOben"}
        Me.contextMenuDachzeichnungModulAnbauenRechts = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungModulAnbauenRechts"}
        Me.contextMenuDachzeichnungModulAnbauenUnten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungModulAnbauenUnten"}
        Me.contextMenuDachzeichnungModulVerschiebenLinks = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungModulVerschiebenLinks"}
        Me.contextMenuDachzeichnungModulVerschiebenOben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungModulVerschiebenOben"}
        Me.contextMenuDachzeichnungModulVerschiebenUnten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungModulVerschiebenUnten"}
        ' This entry, menuItemPaste and menuToolPaste are the three items pruefeZwischenablage
        ' switches from the single flag m_zwischenablageVoll. Pasting is therefore offered in the
        ' context menu and the toolbar together, or in neither.
        Me.contextMenuDachzeichnungPaste = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungPaste"}
        Me.contextMenuDachzeichnungZoomMinus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungZoomMinus"}
        Me.contextMenuDachzeichnungZoomPlus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "contextMenuDachzeichnungZoomPlus"}
        Me.menuItemCopy = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemCopy"}
        Me.menuItemPaste = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemPaste"}
        Me.menuToolCopy = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolCopy"}
        Me.menuToolCut = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolCut"}
        ' Der Klick des Jahresschattens (menuItemJahresschatten_Click, Handles menuToolJahresschatten) gilt dem Eintrag der
        ' Leiste, menuItemJahresschatten: ein Eintrag unter beiden Namen.
        Me.menuToolJahresschatten = Me.menuItemJahresschatten
        Me.menuToolModulAnbauenLinks = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolModulAnbauenLinks"}
        Me.menuToolModulAnbauenOben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolModulAnbauenOben"}
        Me.menuToolModulAnbauenRechts = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolModulAnbauenRechts"}
        Me.menuToolModulAnbauenUnten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolModulAnbauenUnten"}
        Me.menuToolModulVerschiebenLinks = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolModulVerschiebenLinks"}
        Me.menuToolModulVerschiebenOben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolModulVerschiebenOben"}
        Me.menuToolModulVerschiebenUnten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolModulVerschiebenUnten"}
        Me.menuToolPaste = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolPaste"}
        Me.menuToolZoomMinus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolZoomMinus"}
        Me.menuToolZoomPlus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolZoomPlus"}
        Me.menuToolNewLayout = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuToolNewLayout"}
        Me.menuItemAnsicht = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemAnsicht"}
        Me.menuItemAnsichtSeite = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemAnsichtSeite"}
        Me.toolStripSeparatorAnsicht1 = New System.Windows.Forms.ToolStripSeparator() With {.Name = "toolStripSeparatorAnsicht1"}
        Me.toolStripSeparatorAnsicht2 = New System.Windows.Forms.ToolStripSeparator() With {.Name = "toolStripSeparatorAnsicht2"}
        Me.toolStripSeparatorAnsicht3 = New System.Windows.Forms.ToolStripSeparator() With {.Name = "toolStripSeparatorAnsicht3"}
        Me.menuItemCutAndCopy = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemCutAndCopy"}
        Me.ToolStripMenuItemPictureSize = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemPictureSize"}
        Me.ToolStripMenuItemZoom = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemZoom"}
        Me.menuItemShaded = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemShaded"}
        ' Apart from menuItemModulAnbauenMenu, which joins the Anbauen drop-down, every entry
        ' created from here to menuItemImportFromAreader is added straight to the toolbar.
        Me.MenueItemModulbelegungStatusMenueLoeschen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "MenueItemModulbelegungStatusMenueLoeschen"}
        Me.menuItemModulbelegungBearbeiten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulbelegungBearbeiten"}
        Me.menuItemModulbelegungVerschieben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulbelegungVerschieben"}
        Me.menuItemModulAnbauenMenu = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemModulAnbauenMenu"}
        Me.ToolStripMenuItemLanguage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemLanguage"}
        Me.ToolStripMenuItemDachdrehung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemDachdrehung"}
        Me.ToolStripMenuItemHubLastenSetzen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemHubLastenSetzen"}
        Me.ToolStripMenuItemModulbelegungLoeschen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemModulbelegungLoeschen"}
        Me.ToolStripMenuItemMenueModulBelegungLoeschenAuswahl = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemMenueModulBelegungLoeschenAuswahl"}
        Me.ToolStripMenuItemMenueReihenfolgeAendern = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemMenueReihenfolgeAendern"}
        Me.ToolStripMenuItemPlanInformation = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemPlanInformation"}
        Me.ToolStripMenuItemEnergieBedarfSetzen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemEnergieBedarfSetzen"}
        Me.menuItemImportFromLastgangDetektor = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemImportFromLastgangDetektor"}
        Me.ToolStripMenuItemAkkuSkizzeEinsetzen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "ToolStripMenuItemAkkuSkizzeEinsetzen"}
        Me.menuItemImportFromAreader = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemImportFromAreader"}
        ' The three ToolStripButtons and the labels and text box after them are plain Windows
        ' Forms strip items, not ToolStripMenuItemLanguage. None of them has drop-down entries,
        ' and each is placed only in the toolbar.
        Me.m_btToolBarAzimuth = New System.Windows.Forms.ToolStripButton() With {.Name = "m_btToolBarAzimuth"}
        Me.m_btAnsicht3DHaus = New System.Windows.Forms.ToolStripButton() With {.Name = "m_btAnsicht3DHaus"}
        Me.m_btToolBarDach = New System.Windows.Forms.ToolStripButton() With {.Name = "m_btToolBarDach"}
        Me.toolStripSeparatorDach = New System.Windows.Forms.ToolStripSeparator() With {.Name = "toolStripSeparatorDach"}
        Me.toolStripLabelAkku = New System.Windows.Forms.ToolStripLabel() With {.Name = "toolStripLabelAkku"}
        Me.toolStripLabelNennleistung = New System.Windows.Forms.ToolStripLabel() With {.Name = "toolStripLabelNennleistung"}
        Me.AkkuNennleistungtoolStripTextBox = New System.Windows.Forms.ToolStripTextBox() With {.Name = "AkkuNennleistungtoolStripTextBox"}
        ' chkHochkant and chkQuer are the last two items added to the toolbar, so they sit at its
        ' end.
        Me.chkHochkant = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "chkHochkant"}
        Me.chkQuer = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "chkQuer"}
        ' Unlike the items above, the context menu gets no Name. It is assigned to the control's
        ' ContextMenuStrip property, and the twelve contextMenuDachzeichnung* entries are added to
        ' it further down.
        Me.ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip()
        ' From here on, the order of the Add calls is the order of the toolbar from its start and
        ' of each drop-down from its top.
        Me.iconLeiste.Items.Add(Me.menuItemCut)
        Me.iconLeiste.Items.Add(Me.menuItemSeparatorBearbeitenProperties)
        Me.iconLeiste.Items.Add(Me.menuItemModulAnbauen)
        Me.menuItemModulAnbauen.DropDownItems.Add(Me.menuItemModulAnbauenLinks)
        Me.menuItemModulAnbauen.DropDownItems.Add(Me.menuItemModulAnbauenRechts)
        Me.menuItemModulAnbauen.DropDownItems.Add(Me.menuItemModulAnbauenOben)
        Me.menuItemModulAnbauen.DropDownItems.Add(Me.menuItemModulAnbauenUnten)
        Me.iconLeiste.Items.Add(Me.menuItemZoomPlus)
        Me.iconLeiste.Items.Add(Me.menuItemZoomMinus)
        Me.iconLeiste.Items.Add(Me.menuItemSeperatorAfterZoom)
        Me.iconLeiste.Items.Add(Me.menuItemVerschattung)
        ' Two separators in a row; each is a distinct object, so changing Visible on one leaves
        ' the other showing.
        Me.iconLeiste.Items.Add(Me.menuItemSeparatorAnsichtAnbauen)
        Me.iconLeiste.Items.Add(Me.menuItemSeparatorAnbauenVerschieben)
        Me.iconLeiste.Items.Add(Me.menuItemModulVerschieben)
        Me.menuItemModulVerschieben.DropDownItems.Add(Me.menuItemModulVerschiebenLinks)
        Me.menuItemModulVerschieben.DropDownItems.Add(Me.menuItemModulVerschiebenRechts)
        Me.menuItemModulVerschieben.DropDownItems.Add(Me.menuItemModulVerschiebenOben)
        Me.menuItemModulVerschieben.DropDownItems.Add(Me.menuItemModulVerschiebenUnten)
        Me.iconLeiste.Items.Add(Me.menuItemSeparatorVerschiebenModulAdd)
        Me.iconLeiste.Items.Add(Me.menuItemModulAddLaengs)
        Me.iconLeiste.Items.Add(Me.menuItemModulAddQuer)
        Me.iconLeiste.Items.Add(Me.menuItemSeparatorModulAddHistory)
        Me.iconLeiste.Items.Add(Me.menuItemHistoryBack)
        Me.iconLeiste.Items.Add(Me.menuItemHistoryPre)
        Me.iconLeiste.Items.Add(Me.menuItemLabAnbauen)
        Me.iconLeiste.Items.Add(Me.menuItemModuleAnbauenAnzahl)
        ' Appended after Unten, so the Anbauen drop-down reads Links, Rechts, Oben, Unten,
        ' AnzahlEinheit. menuItemModulAnbauenMenu is appended later and becomes the sixth entry.
        Me.menuItemModulAnbauen.DropDownItems.Add(Me.menuItemModulAnbauenAnzahlEinheit)
        Me.iconLeiste.Items.Add(Me.menuItemJahresschatten)
        Me.iconLeiste.Items.Add(Me.menuItemMonatsschatten)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenJanuar)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenFebruar)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenMaerz)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenApril)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenMai)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenJuni)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenJuli)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenAugust)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenSeptember)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenOktober)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenNovember)
        Me.menuItemMonatsschatten.DropDownItems.Add(Me.mitVerschattungMonatsschattenDezember)
        Me.iconLeiste.Items.Add(Me.menuItemModulAnsicht)
        Me.iconLeiste.Items.Add(Me.menuItemGestellsystemAnsicht)
        Me.iconLeiste.Items.Add(Me.menuItemStatikBerechnen)
        Me.iconLeiste.Items.Add(Me.menuItemSeperatorVorZoom)
        Me.iconLeiste.Items.Add(Me.menuItemSeperatorStatikBerechnen)
        Me.iconLeiste.Items.Add(Me.menuItemSeperatorNennleistungBerechnen)
        Me.iconLeiste.Items.Add(Me.tsmiSchattenEntfernen)
        Me.iconLeiste.Items.Add(Me.tsmiNennleistungsvorschlagMitAkku)
        Me.iconLeiste.Items.Add(Me.tsmiNennleistungsvorschlagOhneAkku)
        Me.iconLeiste.Items.Add(Me.menuItemSeparatorZiegelraster)
        Me.iconLeiste.Items.Add(Me.tsmiZiegelRaster)
        Me.iconLeiste.Items.Add(Me.tsmiWindrose)
        Me.iconLeiste.Items.Add(Me.tsmiLegendeSchatten)
        Me.tsmiLegendeSchatten.DropDownItems.Add(Me.tsmiSchattenLegendeAnzeigen)
        Me.tsmiLegendeSchatten.DropDownItems.Add(Me.tsmiSchattenSehrHoch)
        Me.tsmiLegendeSchatten.DropDownItems.Add(Me.tsmiSchattenHoch)
        Me.tsmiLegendeSchatten.DropDownItems.Add(Me.tsmiSchattenNormal)
        Me.tsmiLegendeSchatten.DropDownItems.Add(Me.tsmiSchattenNiedrig)
        Me.tsmiLegendeSchatten.DropDownItems.Add(Me.tsmiSchattenSehrNiedrig)
        ' These two handlers are attached with AddHandler as the items are built. DropDownOpening
        ' fires each time the legend drop-down is about to open, before its entries are shown.
        AddHandler Me.tsmiLegendeSchatten.DropDownOpening, AddressOf Me.tsmiLegendeSchatten_DropDownOpening
        ' Per the handler's own description, a click here places a FrmSchattenLegende in Controls.
        ' OnControlAdded then moves it under iconLeiste and grows the menu by the legend's height.
        AddHandler Me.tsmiSchattenLegendeAnzeigen.Click, AddressOf Me.tsmiSchattenLegendeAnzeigen_Click
        ' Twelve context entries, in this order: copy, cut, four Anbauen directions, three
        ' Verschieben directions, paste, and the two zoom steps.
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungCopy)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungCut)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungModulAnbauenLinks)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungModulAnbauenOben)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungModulAnbauenRechts)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungModulAnbauenUnten)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungModulVerschiebenLinks)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungModulVerschiebenOben)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungModulVerschiebenUnten)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungPaste)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungZoomMinus)
        Me.ContextMenuStrip.Items.Add(Me.contextMenuDachzeichnungZoomPlus)
        ' Although added after the context entries, these go to the toolbar, where they follow
        ' tsmiLegendeSchatten.
        Me.iconLeiste.Items.Add(Me.menuItemCopy)
        Me.iconLeiste.Items.Add(Me.menuItemPaste)
        Me.iconLeiste.Items.Add(Me.menuToolCopy)
        Me.iconLeiste.Items.Add(Me.menuToolCut)
        Me.iconLeiste.Items.Add(Me.menuToolModulAnbauenLinks)
        Me.iconLeiste.Items.Add(Me.menuToolModulAnbauenOben)
        Me.iconLeiste.Items.Add(Me.menuToolModulAnbauenRechts)
        Me.iconLeiste.Items.Add(Me.menuToolModulAnbauenUnten)
        Me.iconLeiste.Items.Add(Me.menuToolModulVerschiebenLinks)
        Me.iconLeiste.Items.Add(Me.menuToolModulVerschiebenOben)
        Me.iconLeiste.Items.Add(Me.menuToolModulVerschiebenUnten)
        Me.iconLeiste.Items.Add(Me.menuToolPaste)
        Me.iconLeiste.Items.Add(Me.menuToolZoomMinus)
        Me.iconLeiste.Items.Add(Me.menuToolZoomPlus)
        Me.iconLeiste.Items.Add(Me.menuToolNewLayout)
        ' menuItemAnsicht gets a single drop-down entry, menuItemAnsichtSeite.
        Me.iconLeiste.Items.Add(Me.menuItemAnsicht)
        Me.menuItemAnsicht.DropDownItems.Add(Me.menuItemAnsichtSeite)
        Me.iconLeiste.Items.Add(Me.toolStripSeparatorAnsicht1)
        Me.iconLeiste.Items.Add(Me.toolStripSeparatorAnsicht2)
        Me.iconLeiste.Items.Add(Me.toolStripSeparatorAnsicht3)
        Me.iconLeiste.Items.Add(Me.menuItemCutAndCopy)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemPictureSize)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemZoom)
        Me.iconLeiste.Items.Add(Me.menuItemShaded)
        Me.iconLeiste.Items.Add(Me.MenueItemModulbelegungStatusMenueLoeschen)
        Me.iconLeiste.Items.Add(Me.menuItemModulbelegungBearbeiten)
        Me.iconLeiste.Items.Add(Me.menuItemModulbelegungVerschieben)
        Me.menuItemModulAnbauen.DropDownItems.Add(Me.menuItemModulAnbauenMenu)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemLanguage)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemDachdrehung)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemHubLastenSetzen)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemModulbelegungLoeschen)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemMenueModulBelegungLoeschenAuswahl)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemMenueReihenfolgeAendern)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemPlanInformation)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemEnergieBedarfSetzen)
        Me.iconLeiste.Items.Add(Me.menuItemImportFromLastgangDetektor)
        Me.iconLeiste.Items.Add(Me.ToolStripMenuItemAkkuSkizzeEinsetzen)
        Me.iconLeiste.Items.Add(Me.menuItemImportFromAreader)
        Me.iconLeiste.Items.Add(Me.m_btToolBarAzimuth)
        Me.iconLeiste.Items.Add(Me.m_btAnsicht3DHaus)
        Me.iconLeiste.Items.Add(Me.m_btToolBarDach)
        Me.iconLeiste.Items.Add(Me.toolStripSeparatorDach)
        Me.iconLeiste.Items.Add(Me.toolStripLabelAkku)
        Me.iconLeiste.Items.Add(Me.toolStripLabelNennleistung)
        Me.iconLeiste.Items.Add(Me.AkkuNennleistungtoolStripTextBox)
        Me.iconLeiste.Items.Add(Me.chkHochkant)
        Me.iconLeiste.Items.Add(Me.chkQuer)
        ' Docking to the top pins the strip to the control's upper edge, so iconLeiste.Bottom is
        ' the line under the toolbar where the legend is placed.
        Me.iconLeiste.Dock = System.Windows.Forms.DockStyle.Top
        ' Added last, when the strip is already filled. This Add also passes through
        ' OnControlAdded, but the strip is not a FrmSchattenLegende, so Height stays as it is.
        ' Example: with the strip's Bottom at 34 and a legend 120 px high, adding the legend sets
        ' Height to 154, and removing it sets Height back to 34.
        Me.Controls.Add(Me.iconLeiste)
    End Sub

End Class
End Namespace
