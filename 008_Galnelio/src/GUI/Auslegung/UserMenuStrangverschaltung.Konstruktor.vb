' Builds the menu control of the string wiring view in three steps: the designer's menu bar, then
' the toolbar items created in code, then their pictures and clicks. InitializeSteuerelemente
' creates every toolbar item with its Name and hangs them into a tree. Most items go straight into
' iconLeiste, and the shadow entries sit under menuItemSchatten. The twelve months sit one level
' deeper, under menuItemMonatsschatten. The order of the calls matters: the toolbar step reads the
' designer's menu height, and the last step works on items that must already exist.
Namespace GUI.Auslegung
Partial Class UserMenuStrangverschaltung

    ''' <summary>
    ''' Das Menü der Strangverschaltung: der Designer legt seine Menüleiste an, InitializeSteuerelemente
    ''' die Symbolleiste mit den Einträgen, die die Teile der Klasse mit Namen ansprechen,
    ''' init_menuLeiste gibt ihnen Bilder und Klicks (wie UserMenuDachzeichnung).
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because the last line of InitializeSteuerelemente reads
        ' Me.Menu.Height and the designer's menu bar has to exist by then.
        InitializeSteuerelemente()
        ' Comes after InitializeSteuerelemente, because before it every toolbar item field is
        ' still Nothing.
        init_menuLeiste()
    End Sub

    ''' <summary>
    ''' Legt jeden Eintrag an, der nur deklariert ist, schlicht angeordnet in der Symbolleiste
    ''' iconLeiste: die Monate unter menuItemMonatsschatten, Jahres- und Monatsschatten und das
    ''' Entfernen der Schatten unter menuItemSchatten. Die Leiste ist so hoch wie ihre zwei Zeilen.
    ''' </summary>
    Private Sub InitializeSteuerelemente()
        ' Each item gets its Name here, the key that the string indexer and Find of a
        ' ToolStripItemCollection match, so name-based lookups of these items depend on these
        ' exact strings.
        Me.iconLeiste = New Galnelio.Controls.MenuStrip() With {.Name = "iconLeiste"}
        Me.menuItemStrangansicht = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemStrangansicht"}
        Me.menuItemKabelansicht = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemKabelansicht"}
        Me.menuItemAuslegungLinks = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemAuslegungLinks"}
        Me.menuItemAuslegungRechts = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemAuslegungRechts"}
        Me.menuItemAuslegungOben = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemAuslegungOben"}
        Me.menuItemAuslegungUnten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemAuslegungUnten"}
        ' The two separators created here split the layout directions from zoom, and zoom from
        ' back and forward, once the items are placed in the strip.
        Me.menuItemSeparatorZoom = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorZoom"}
        Me.menuItemZoomPlus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemZoomPlus"}
        Me.menuItemZoomMinus = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemZoomMinus"}
        Me.menuItemSeparatorHistory = New System.Windows.Forms.ToolStripSeparator() With {.Name = "menuItemSeparatorHistory"}
        Me.menuItemZurueck = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemZurueck"}
        Me.menuItemVorwaerts = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemVorwaerts"}
        ' menuItemSchatten is the only top-level toolbar item with a drop-down. Its four children
        ' are attached below, not to the strip itself.
        Me.menuItemSchatten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemSchatten"}
        Me.menuItemJahresschatten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "menuItemJahresschatten"}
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
        ' ToolStripSeparator1 goes into the shadow drop-down between the two shadow kinds and
        ' tsmiSchattenEntfernen.
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator1"}
        Me.tsmiSchattenEntfernen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage() With {.Name = "tsmiSchattenEntfernen"}
        ' The array order is the left-to-right order in the strip: two views, four layout
        ' directions, zoom, history, shadows. That is 13 items, and none of the 12 month items or
        ' the shadow children are among them.
        Me.iconLeiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemStrangansicht, Me.menuItemKabelansicht,
            Me.menuItemAuslegungLinks, Me.menuItemAuslegungRechts, Me.menuItemAuslegungOben, Me.menuItemAuslegungUnten,
            Me.menuItemSeparatorZoom, Me.menuItemZoomPlus, Me.menuItemZoomMinus, Me.menuItemSeparatorHistory,
            Me.menuItemZurueck, Me.menuItemVorwaerts, Me.menuItemSchatten})
        ' The drop-down holds four entries: annual shadow, the monthly submenu, the separator and
        ' shadow removal, in that order.
        Me.menuItemSchatten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemJahresschatten,
            Me.menuItemMonatsschatten, Me.ToolStripSeparator1, Me.tsmiSchattenEntfernen})
        ' The months are added in calendar order, so a month's position in this DropDownItems
        ' collection is its month number minus one, for example index 2 for March.
        Me.menuItemMonatsschatten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {
            Me.mitVerschattungMonatsschattenJanuar, Me.mitVerschattungMonatsschattenFebruar, Me.mitVerschattungMonatsschattenMaerz,
            Me.mitVerschattungMonatsschattenApril, Me.mitVerschattungMonatsschattenMai, Me.mitVerschattungMonatsschattenJuni,
            Me.mitVerschattungMonatsschattenJuli, Me.mitVerschattungMonatsschattenAugust, Me.mitVerschattungMonatsschattenSeptember,
            Me.mitVerschattungMonatsschattenOktober, Me.mitVerschattungMonatsschattenNovember, Me.mitVerschattungMonatsschattenDezember})
        ' Docking to the top makes the strip take the control's full width at its upper edge
        ' instead of keeping a fixed position.
        Me.iconLeiste.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.iconLeiste)
        ' The control is sized to fit exactly the two rows, with no space below them. For example,
        ' a 24 px menu and a 25 px strip give a height of 49 px.
        Me.Height = Me.Menu.Height + Me.iconLeiste.Height
    End Sub

End Class
End Namespace
