' Builds a clickable user control that owns a context menu, a set of tooltips, info labels and a
' background worker. The constructor creates and configures these parts, adds the menu entries in
' a fixed order and connects each entry's Click and MouseEnter events to handlers. It also sizes
' the spacing value used for Y-connector lines from the control's font. The remaining methods
' change the grouping entry's text and visibility, hide or show the seven component menu entries
' together, and hide the single-digit info labels.
Imports Galnelio
Imports Menue = Galnelio.Controls.Menue

Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

    Protected m_Color As Color = Color.DarkGray
    Protected m_ColorHighlighting As Color = Color.Blue
    Protected m_penWidth As Integer = 1
    Private m_penThickWidth As Integer = 3
    Private m_HalberLeitungsabstand As Integer = 6
    ''' <summary>
    ''' The constructor replaces this starting value of 42 with one fifth of the font height, so 42
    ''' only holds until construction finishes.
    ''' </summary>
    Protected m_LeitungsabstandWennYStecker As Integer = 42
    Protected m_EinfacherOffsetFuerBorder As Integer = 2
    Private m_mouseOffset As Integer = 0
    Private m_AnzahlVerschaltung As Integer = 0
    Protected m_anzModule As Integer = 0
    Protected m_fontFamily As String = String.Empty
    Protected m_verschaltungsNummer As Integer = 0

    ''' <summary>
    ''' This field is public, unlike the other settings here, so code outside the control can read
    ''' and set it directly.
    ''' </summary>
    Public m_KombinationNummer As Integer = 0

    Private c_maximaleHerstellerNamenLaenge As Integer = 30

    ' Pfad
    Protected m_verschaltungItem As New Menue.MenuItem
    Protected m_auslegungsItem As New Menue.MenuItem

    '   Bauteile
    Protected m_pvItem As New Menue.MenuItem
    Protected m_wrItem As New Menue.MenuItem
    Protected m_MV1Item As New Menue.MenuItem
    Protected m_MV2Item As New Menue.MenuItem
    Protected m_DCFItem As New Menue.MenuItem
    Protected m_YSteckerItem As New Menue.MenuItem

    ' Hauptmenu
    Protected m_menuItems As New Menue.ContextMenu

    ' Gruppieren
    Protected m_sepGruppieren, m_gruppieren As New Menue.MenuItem

    ''' <summary>
    ''' Order matters here: the designer call comes first, then the helper calls, and only after
    ''' that are the labels' fonts and the menu configured.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()
        Me.verbindeStufenbilder()
        Me.erzeugeBeschriftungen()

        ' Painting is done by the control itself, entirely in WM_PAINT, and double-buffered, which
        ' avoids flicker when it redraws.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

        Me.m_tt0 = New ToolTip
        Me.m_tt01 = New ToolTip
        Me.m_tt1 = New ToolTip
        Me.m_tt12 = New ToolTip
        Me.m_tt2 = New ToolTip
        Me.m_tt23 = New ToolTip
        Me.m_tt3 = New ToolTip
        Me.m_tt34 = New ToolTip
        Me.m_tt4 = New ToolTip
        Me.m_tt45 = New ToolTip
        Me.m_tt5 = New ToolTip

        ' Strings drawn with this format are centred horizontally and placed against the bottom
        ' edge of their layout rectangle.
        Me.m_strF = New StringFormat
        Me.m_strF.Alignment = StringAlignment.Center
        Me.m_strF.LineAlignment = StringAlignment.Far

        Me.m_pvItem.Text = "PV-Module"
        Me.m_verschaltungItem.Text = "&Verschaltung"
        Me.m_wrItem.Text = "Wechselrichter"
        Me.m_MV1Item.Text = "MV-Verschaltung"
        Me.m_MV2Item.Text = "MV-Verschaltung"
        Me.m_YSteckerItem.Text = "Y-Stecker"
        Me.m_DCFItem.Text = "DC-Feld"
        Me.m_auslegungsItem.Text = "Auslegung anzeigen"
        Me.m_sepGruppieren.Text = "-"
        Me.m_gruppieren.Text = "&gruppieren"

        ' The order of the Add calls sets the menu order: the grouping entry and its separator
        ' first, then the display and connection entries, then the component entries.
        With Me
            .m_menuItems.MenuItems.Add(m_gruppieren)
            .m_menuItems.MenuItems.Add(m_sepGruppieren)
            .m_menuItems.MenuItems.Add(m_auslegungsItem)
            .m_menuItems.MenuItems.Add(m_verschaltungItem)
            ' This entry has no field of its own, so it is not affected by the show and hide
            ' methods below.
            .m_menuItems.MenuItems.Add("-")
            .m_menuItems.MenuItems.Add(m_pvItem)
            .m_menuItems.MenuItems.Add(m_wrItem)
            .m_menuItems.MenuItems.Add(m_MV1Item)
            .m_menuItems.MenuItems.Add(m_MV2Item)
            .m_menuItems.MenuItems.Add(m_YSteckerItem)
            .m_menuItems.MenuItems.Add(m_DCFItem)

            .Cursor = Cursors.Hand
            .m_fontFamily = Einstellungen.FontFamilyName

            ' The worker is set up to report progress and to accept cancellation requests.
            .m_backgroundWorker = New System.ComponentModel.BackgroundWorker
            .m_backgroundWorker.WorkerReportsProgress = True
            .m_backgroundWorker.WorkerSupportsCancellation = True

            ' The entries for the individual components each get both a Click and a MouseEnter
            ' handler. The display, connection and grouping entries only react to Click.
            AddHandler .m_verschaltungItem.Click, AddressOf openVerschaltung_click
            AddHandler .m_auslegungsItem.Click, AddressOf openAuslegung_click
            AddHandler .m_wrItem.Click, AddressOf openVerkabelungWR_click
            AddHandler .m_wrItem.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
            AddHandler .m_DCFItem.Click, AddressOf openVerkabelungDCTrennschalter_click
            AddHandler .m_DCFItem.MouseEnter, AddressOf openVerkabelungDCTrennschalter_MouseEnter
            AddHandler .m_MV1Item.Click, AddressOf openVerkabelungMV1_click
            AddHandler .m_MV1Item.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
            AddHandler .m_MV2Item.Click, AddressOf openVerkabelungMV2_click
            AddHandler .m_MV2Item.MouseEnter, AddressOf openVerkabelungMV2_MouseEnter
            AddHandler .m_YSteckerItem.Click, AddressOf openVerkabelungYStecker_click
            AddHandler .m_YSteckerItem.MouseEnter, AddressOf openVerkabelungYStecker_MouseEnter
            AddHandler .m_pvItem.Click, AddressOf openVerkabelungPV_click
            AddHandler .m_pvItem.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
            AddHandler .m_gruppieren.Click, AddressOf gruppiereVerschaltungen_click

            ' Integer division is not used here. For example, a font height of 13 gives 13 / 5 =
            ' 2.6, which CInt rounds to 3.
            m_LeitungsabstandWennYStecker = CInt(Me.Font.Height / 5)

            ' The labels named with two digits use the default font from Einstellungen. The
            ' single-digit labels below get a fixed 7-point font in the same font family.
            lblInfo01.Font = Einstellungen.DefaultFont
            lblInfo12.Font = Einstellungen.DefaultFont
            lblInfo23.Font = Einstellungen.DefaultFont
            lblInfo34.Font = Einstellungen.DefaultFont
            lblInfo45.Font = Einstellungen.DefaultFont

            Dim t_fontSize As Object = 7.0F
            lblInfo0.Font = New Font(Einstellungen.FontFamilyName, CSng(t_fontSize))
            lblInfo1.Font = New Font(Einstellungen.FontFamilyName, CSng(t_fontSize))
            lblInfo2.Font = New Font(Einstellungen.FontFamilyName, CSng(t_fontSize))
            lblInfo3.Font = New Font(Einstellungen.FontFamilyName, CSng(t_fontSize))
            lblInfo4.Font = New Font(Einstellungen.FontFamilyName, CSng(t_fontSize))
            lblInfo5.Font = New Font(Einstellungen.FontFamilyName, CSng(t_fontSize))
        End With
    End Sub

#Region "Methods"

    ''' <summary>
    ''' Passes the grouping entry's click on to subscribers unchanged, keeping the original sender
    ''' and arguments.
    ''' </summary>
    Protected Sub gruppiereVerschaltungen_click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent auslegungsItemGruppieren(sender, e)
    End Sub

    ''' <summary>
    ''' The entry's label changes with the state: when grouped it offers to dissolve the strings,
    ''' otherwise it offers to group.
    ''' </summary>
    Public Sub setGruppierungsKey(ByVal p_gruppiert As Boolean)
        If p_gruppiert Then
            Me.m_gruppieren.Text = "&Stränge auflösen"
        Else
            Me.m_gruppieren.Text = "&gruppieren"
        End If
    End Sub

    ''' <summary>
    ''' The separator is shown and hidden together with the grouping entry, so it never stays at the
    ''' top of the menu on its own.
    ''' </summary>
    Public Sub setGruppierungsVisible(ByVal p_show As Boolean)
        Me.m_gruppieren.Visible = p_show
        Me.m_sepGruppieren.Visible = p_show
    End Sub

    Private Sub showAllContextItems()
        Me.showHideAllContextItems(True)
    End Sub
    Private Sub hideAllContextItems()
        Me.showHideAllContextItems(False)
    End Sub

    ''' <summary>
    ''' This covers only the seven component and connection entries. The grouping entry, its
    ''' separator and the display entry keep their visibility.
    ''' </summary>
    Private Sub showHideAllContextItems(ByVal p_show As Boolean)
        Dim t_userControl As UserAuslegungItem = Me

        t_userControl.m_pvItem.Visible = p_show
        t_userControl.m_verschaltungItem.Visible = p_show
        t_userControl.m_wrItem.Visible = p_show
        t_userControl.m_MV1Item.Visible = p_show
        t_userControl.m_MV2Item.Visible = p_show
        t_userControl.m_YSteckerItem.Visible = p_show
        t_userControl.m_DCFItem.Visible = p_show

    End Sub

    ''' <summary>
    ''' Only the six single-digit labels are hidden here. The two-digit labels lblInfo01 to
    ''' lblInfo45 keep their visibility.
    ''' </summary>
    Private Sub hideAllInfoLabels()
        Dim t_userControl As UserAuslegungItem = Me

        t_userControl.lblInfo1.Visible = False
        t_userControl.lblInfo2.Visible = False
        t_userControl.lblInfo3.Visible = False
        t_userControl.lblInfo4.Visible = False
        t_userControl.lblInfo5.Visible = False
        t_userControl.lblInfo0.Visible = False

    End Sub

#End Region

End Class

End Namespace
