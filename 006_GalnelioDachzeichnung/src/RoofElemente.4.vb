' Sets up the roof drawing panel's child controls and helper objects: three stacked picture boxes,
' painting styles, a tooltip, empty element lists and the context menus. The picture boxes must
' exist before init_ContextMenu runs, because it assigns menus to two of them. The main menu is
' assembled from builder methods and its Popup event goes to checkContextMenu. The background
' picture box gets its own small menu, whose Popup event goes to checkContextMenuOutOfRoof. After
' that, each element already in the lists that are not Nothing sets up its own menu through
' initEntsprechendKontextMenü or initEntsprechendKontextMenu.
Imports systemHelper = Galnelio.Helper
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Functions
Imports System.ComponentModel


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Creates the three picture boxes, all 200 by 200 at the origin, so they cover the same area
    ''' until resized elsewhere.
    ''' </summary>
    Private Sub init_pictureBoxen()

        Me.m_ParentAdded = False

        Me.PictureBoxDach = New PictureBox()
        Me.PictureBoxSchatten = New PictureBox()
        Me.PictureBoxHintergrund = New PictureBox()
        ' The BeginInit and SuspendLayout calls defer initialization and layout until all
        ' properties are set, so intermediate states trigger no layout passes.
        CType(Me.PictureBoxDach, ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSchatten, ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHintergrund, ISupportInitialize).BeginInit()
        Me.SuspendLayout()

        Me.PictureBoxDach.Location = New Point(0, 0)
        Me.PictureBoxDach.Name = ""
        Me.PictureBoxDach.Size = New Size(200, 200)
        Me.PictureBoxDach.TabIndex = 0
        Me.PictureBoxDach.TabStop = False

        Me.PictureBoxSchatten.Location = New Point(0, 0)
        Me.PictureBoxSchatten.Name = ""
        Me.PictureBoxSchatten.Size = New Size(200, 200)
        Me.PictureBoxSchatten.TabIndex = 1
        Me.PictureBoxSchatten.TabStop = False

        Me.PictureBoxHintergrund.Location = New Point(0, 0)
        Me.PictureBoxHintergrund.Name = ""
        Me.PictureBoxHintergrund.Size = New Size(200, 200)
        Me.PictureBoxHintergrund.TabIndex = 2
        Me.PictureBoxHintergrund.TabStop = False

        ' In Windows Forms the first control added is frontmost, so PictureBoxDach lies over
        ' PictureBoxSchatten, which lies over PictureBoxHintergrund.
        Me.Controls.Add(Me.PictureBoxDach)
        Me.Controls.Add(Me.PictureBoxSchatten)
        Me.Controls.Add(Me.PictureBoxHintergrund)
        ' With AutoScroll the panel shows scroll bars when a picture box grows beyond the panel's
        ' client area.
        Me.AutoScroll = True
        Me.Size = New Size(200, 200)
        CType(Me.PictureBoxDach, ISupportInitialize).EndInit()
        CType(Me.PictureBoxDach, ISupportInitialize).EndInit()
        CType(Me.PictureBoxHintergrund, ISupportInitialize).EndInit()
        ' Passing False resumes layout without forcing an immediate layout pass.
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Turns on double buffering, transparent back colors and user painting, and creates the blue
    ''' one-pixel pen held in m_penMarkierung.
    ''' </summary>
    Private Sub init_Style()

        Me.SuspendLayout()
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.m_penMarkierung = New Pen(Color.Blue, 1)
        Me.DoubleBuffered = True

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' AllPaintingInWmPaint together with UserPaint skips background erasing, so
        ' double-buffered repaints do not flicker.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.ResumeLayout()
    End Sub

    Private Sub init_ToolTipp()
        Me.ttDachdaten = New System.Windows.Forms.ToolTip()
    End Sub


    ''' <summary>
    ''' Replaces every element list with a new empty one, so anything held in them before is
    ''' discarded.
    ''' </summary>
    Private Sub init_Listen()
        Me.m_arrSchatten = New List(Of Shadow)

        Me.m_ListeStoerObjekte = New List(Of Controls.Dachobjekt)

        Me.m_ListePVModule = New List(Of Controls.PVModul)

        ' m_ModulFelderOld is kept separate from m_ListeModulFelder, and both start empty.
        Me.m_ModulFelderOld = New List(Of Controls.ModulField)()

        Me.m_ListeModulFelder = New List(Of Controls.ModulField)

        Me.m_RoofpointsControls = New List(Of Controls.Roofpoint)

        Me.m_Rafterpoints = New List(Of Controls.RafterPoint)

        Me.m_ListeSchienen = New List(Of Controls.Rail)

        Me.m_ListeDachkonstruktion = New List(Of Controls.Dachkonstruktion)


    End Sub

    ''' <summary>
    ''' The menu builders run first because later steps use what they create, so PictureBoxDach and
    ''' PictureBoxHintergrund must already exist when this is called.
    ''' </summary>
    Public Sub init_ContextMenu()


        Me.m_ContextMenu = New ContextMenu


        Me.BuildContextMenuVereinfacht(Me.m_ContextMenu)
        Me.BuildContextMenuHindernis(Me.m_ContextMenu)

        Me.BuildContextMenuBallast(Me.m_ContextMenu)

        Me.BuildContextMenuPunkt(Me.m_ContextMenu)

        Me.BuildContextMenuStörobjekt(Me.m_ContextMenu)
        Me.BuildContextMenuDetailH(Me.m_ContextMenu)
        Me.BuildContextMenuMarkerL(Me.m_ContextMenu)

        Me.BuildContextMenuAnsicht(Me.m_ContextMenu)

        ' This builder takes no menu argument, unlike the builders around it.
        Me.BuildContextMenuStoerObjektineinemFeld()

        Me.BuildContextMenuNeigung(Me.m_ContextMenu)

        Me.ContextMenu = Me.DachKontextMenue

        AddHandler Me.ContextMenu.Popup, AddressOf Me.checkContextMenu

        Me.menuItemsPictureBox = New ContextMenu

        ' CloneMenu is needed because a menu item can have only one parent menu, and adding
        ' ansichtItem itself would remove it from the main menu. ansichtItem must therefore
        ' already exist, which requires BuildContextMenuAnsicht to have run.
        Me.menuItemsPictureBox.MenuItems.Add(Me.ansichtItem.CloneMenu())

        AddHandler Me.menuItemsPictureBox.Popup, AddressOf Me.checkContextMenuOutOfRoof

        Me.PictureBoxHintergrund.ContextMenu = Me.menuItemsPictureBox
        ' The roof picture box shares the panel's context menu, so a right-click on the roof and
        ' on the panel shows the same items.
        Me.PictureBoxDach.ContextMenu = Me.ContextMenu
        AddHandler Me.PictureBoxDach.ContextMenu.Popup, AddressOf Me.checkContextMenu


        ' Each list is checked for Nothing, because this method can run before a list is created.
        ' For example, listeAnschlussDosenPVModul and listeKabel are not created by init_Listen.
        If Not Me.ListePVModule Is Nothing Then
            For Each m_PVModul As Controls.PVModul In Me.ListePVModule
                m_PVModul.initEntsprechendKontextMenü()
            Next
        End If

        If Not Me.ListeDachkonstruktion Is Nothing Then
            For Each vDachKonst As Controls.Dachkonstruktion In Me.ListeDachkonstruktion
                vDachKonst.initEntsprechendKontextMenü()
            Next
        End If

        If Not Me.ListeSchienen Is Nothing Then
            For Each vSchiene As Controls.Rail In Me.ListeSchienen
                vSchiene.initEntsprechendKontextMenu()
            Next
        End If

        If Not Me.RafterPoints Is Nothing Then
            For Each vRafterPoint As Controls.RafterPoint In Me.RafterPoints
                vRafterPoint.initEntsprechendKontextMenü()
            Next
        End If

        If Not Me.listeAnschlussDosenPVModul Is Nothing Then
            For Each vAnschlussDose As Controls.AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                vAnschlussDose.initEntsprechendKontextMenü()
            Next

        End If

        If Not Me.listeKabel Is Nothing Then
            For Each vKabel As Controls.Kabel In Me.listeKabel
                vKabel.initEntsprechendKontextMenü()
            Next
        End If


    End Sub


    ''' <summary>
    ''' Builds a cable sorting submenu and a separate delete item and appends both to the given
    ''' menu. The parent item starts disabled, while its two child items and the delete item start
    ''' enabled.
    ''' </summary>
    Private Sub buildContextMenuStrangverschaltung(ByVal p_ContextMenu As ContextMenu)

        Me.KabelSortierungItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        Me.KabelSortierungItem.Name = ""
        Me.KabelSortierungItem.Text = "KabelSortierungItem"
        Me.KabelSortierungItem.Enabled = False


        Me.KabelSortierungItemLeftItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        Me.KabelSortierungItemLeftItem.Name = ""
        Me.KabelSortierungItemLeftItem.Text = "KabelSortierungItemLeftItem"
        Me.KabelSortierungItem.MenuItems.Add(Me.KabelSortierungItemLeftItem)
        Me.KabelSortierungItemLeftItem.Enabled = True
        AddHandler Me.KabelSortierungItemLeftItem.Click, AddressOf Me.KabelSortierungItemLeftItem_Click


        Me.KabelSortierungItemTopItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        Me.KabelSortierungItemTopItem.Name = ""
        Me.KabelSortierungItemTopItem.Text = "KabelSortierungItemTopItem"
        Me.KabelSortierungItem.MenuItems.Add(Me.KabelSortierungItemTopItem)
        Me.KabelSortierungItemTopItem.Enabled = True
        AddHandler Me.KabelSortierungItemTopItem.Click, AddressOf Me.KabelSortierungItemTopItem_Click

        Me.KabelEinesStrangsLoeschenItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        Me.KabelEinesStrangsLoeschenItem.Name = ""
        Me.KabelEinesStrangsLoeschenItem.Text = "KabelEinesStrangordnungLoeschen"
        Me.KabelEinesStrangsLoeschenItem.Enabled = True
        AddHandler Me.KabelEinesStrangsLoeschenItem.Click, AddressOf Me.KabelEinesStrangsLoeschenItem_Click


        ' Only the parent item and the delete item are added here, because the left and top items
        ' already sit inside the parent's submenu.
        p_ContextMenu.MenuItems.Add(Me.KabelSortierungItem)
        p_ContextMenu.MenuItems.Add(Me.KabelEinesStrangsLoeschenItem)
    End Sub

End Class
