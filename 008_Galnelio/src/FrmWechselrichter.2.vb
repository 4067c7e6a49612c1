' Code for the inverter form that fills and lays out the lists the form shows. The constructor
' first sets up the list views, the MPP-tracker tabs and the combo boxes. It then takes the user
' and supplier inverter lists, fills the list views from them, and sets the start state of
' buttons, tabs and layout. The three fill methods turn inverters into rows with a running number
' from 1, manufacturer, description, AC and DC nominal power and maximum efficiency. The init
' methods size each column as a multiple of one 35th of the overview list's width.
Option Strict Off
Option Explicit On

Imports PVScout.Artikel
Imports PVScout.Artikel.Laderegler
Imports Galnelio.Helper
Imports Galnelio.Artikel
Imports Galnelio.Controls

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

#Region " Membervariables "

    ''' <summary>
    ''' Sixteen cross-section values in ascending order, from 1.5 up to 300.
    ''' </summary>
    Private m_arrQuerschnitte() As Decimal = {1.5D, 2.5D, 4, 6, 10, 16, 25, 35, 50, 70, 95, 120, 150, 185, 240, 300}

    Protected toggle As Boolean = False

#End Region

#Region " Konstruktor "

    Public Sub New(ByVal p_parentForm As Form, ByVal p_title As String, ByVal p_WRListBenutzer As List(Of PVscout.Artikel.Wechselrichter), _
                   ByVal p_WRListMelvaTo As List(Of PVscout.Artikel.Wechselrichter), ByVal p_defaultWechselrichter As PVscout.Artikel.Wechselrichter, _
                   ByVal p_toString As FrmMain.delegateLanguageString)

        MyBase.New(p_parentForm, p_title, True, True, True, True)
        InitializeComponent()

        m_toString = [p_toString]

        initListViews()
        initRegWirkungsgradKurven()

        ' The tab count comes from the inverter being edited, if one is set. Otherwise it comes
        ' from the tracker-count text box, with 1 when that box is empty; CInt needs the box text
        ' to be numeric.
        If Not m_aktuelzuEditierendesWR Is Nothing Then
            initMPPTrackerRegisterkarten(m_aktuelzuEditierendesWR.AnzahlMppTracker)
        Else
            If String.IsNullOrEmpty(tb_AnzahlMppTracker.Text) Then
                initMPPTrackerRegisterkarten(1)
            Else
                initMPPTrackerRegisterkarten(CInt(tb_AnzahlMppTracker.Text))
            End If
        End If

        fillcomboboxen()

        pOverview.BringToFront()

        ' A missing user list is replaced by an empty one, so the later fill and iteration code
        ' has a list to walk.
        If Not p_WRListBenutzer Is Nothing Then
            m_WrListBenutzer = p_WRListBenutzer
        Else : m_WrListBenutzer = New List(Of PVscout.Artikel.Wechselrichter)
        End If

        ' When no supplier list is given, m_WrListMelvaTo stays Nothing. fillListViewCopy accepts
        ' Nothing and then leaves the copy list empty.
        If Not p_WRListMelvaTo Is Nothing Then m_WrListMelvaTo = p_WRListMelvaTo

        m_defaultWechselrichter = p_defaultWechselrichter

        ' This runs only after both lists are assigned, so the rows come from the lists passed in
        ' rather than from an earlier state.
        fillListViews() 'Liste der Wechselrichter

        ' Nothing is selected yet, so edit, delete and save start disabled; save is also hidden.
        buEdit.Enabled = False
        buLoeschen.Enabled = False
        buSave.Enabled = False

        buSave.Visible = False

        userRegisterkarten.setAktive(RS(75216))
        regWirkungsgradkurven.setAktive(RS(92350))
        buImport.Enabled = True
        buEditNichtEigeneWR.Enabled = False

        ' Die Labels und Comboboxen für die Configs deaktivieren:
        labAktuell.Visible = False
        comboAktuell.Visible = False

        'Damit jetzt keine Taste gedrückt werden kann, um ungewollt einen neuen Wechselrichter zu erstellen.
        Me.AcceptButton = Nothing

        ' Moves the bottom buttons 7 pixels down; the close and country-approval buttons also move
        ' 20 and 10 pixels left.
        buSave.Location = New Point(buSave.Location.X, buSave.Location.Y + 7)
        buClose3.Location = New Point(buClose3.Location.X - 20, buClose3.Location.Y + 7)
        buLaenderfreigabe.Location = New Point(buLaenderfreigabe.Location.X - 10, buLaenderfreigabe.Location.Y + 7)
        buReset.Location = New Point(buReset.Location.X, buReset.Location.Y + 7)

        ' Sonst wird beim Neuanlegen eine Wechselrichter-Artikelnummer erzeugt
        tbArtikelnummer.Enabled = False

        initSuche()

        ' wenn Laenderfreigabe nicht aktiv, dann kann Button ausgeblendet werden.
        If ModStyleVerwaltung.LaenderfreigabeAktiv() = False Then
            buLaenderfreigabe.Visible = False
        End If


        labWRDCF.Width = 170
        labZellMaterial.Width = 170

        ' Puts the ETA30 boxes on the same vertical position as the matching ETA20 boxes, so each
        ' pair shares one row.
        tb_ETA30.Top = tb_ETA20.Top
        tb_Eta30_2.Top = tb_Eta20_2.Top
        tb_Eta30_3.Top = tb_Eta20_3.Top

    End Sub

    ''' <summary>
    ''' Working list of MPP trackers; it starts empty.
    ''' </summary>
    Private tmp_ListeMPPTracker As New List(Of Galnelio.Datentypen.MPPTracker)()

#End Region

    Private Sub initSuche()
        ' A search starts either from the search button's click or from a key release in the
        ' search text box.
        AddHandler buSearch.Click, AddressOf StarteSuche
        AddHandler tbSearch.KeyUp, AddressOf SucheKeyUp
    End Sub

    Private Sub fillListViewImportExport()
        lvListeImportExport.Items.Clear()

        ' An absent list leaves the import/export view empty, because the Clear above has already
        ' run.
        If m_WrListBenutzer Is Nothing Then
            Exit Sub
        Else
            Dim i As Integer = 1

            For Each item As PVscout.Artikel.Wechselrichter In m_WrListBenutzer

                ' With Option Strict Off the integer is converted to text, giving the 1-based
                ' running number in the first column.
                Dim lvi As New ListViewItem(i)

                With lvi.SubItems
                    .Add(item.Hersteller)
                    .Add(item.getBeschreibung1().ToString())
                    ' All numeric columns use the same format string, RS(18810).
                    .Add(item.PacNenn_VA.ToString(RS(18810)))
                    .Add(item.PdcNenn_W.ToString(RS(18810)))
                    ' The efficiency is multiplied by 100 to show it as a percent; for example
                    ' 0.965 becomes 96.5 before formatting.
                    .Add((item.EtaMax_Absolute * 100).ToString(RS(18810)))
                End With

                i += 1

                lvListeImportExport.Items.Add(lvi)

            Next

        End If
    End Sub

    Private Sub fillListViewCopy(ByVal p_WrListMelvaTo As List(Of PVscout.Artikel.Wechselrichter))
        lvListeCopy.Items.Clear()

        If p_WrListMelvaTo IsNot Nothing Then
            Dim i As Integer = 1

            For Each item As PVscout.Artikel.Wechselrichter In p_WrListMelvaTo
                Dim lvi As New ListViewItem(i)

                With lvi.SubItems
                    .Add(item.Hersteller)
                    .Add(item.getBeschreibung1().ToString())
                    .Add(item.PacNenn_VA.ToString(RS(18810)))
                    .Add(item.PdcNenn_W.ToString(RS(18810)))
                    .Add((item.EtaMax_Absolute * 100).ToString(RS(18810)))
                End With

                i += 1

                lvListeCopy.Items.Add(lvi)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the overview list from the user inverters with the same columns as the other two
    ''' lists.
    ''' </summary>
    Private Sub fillListViewOverview()

        lvUebersicht.Items.Clear()

        If m_WrListBenutzer Is Nothing Then
            Exit Sub
        Else

            Dim i As Integer = 1

            For Each wr As PVscout.Artikel.Wechselrichter In m_WrListBenutzer
                Dim lvi As ListViewItem = Nothing
                lvi = New ListViewItem(i)

                ' The Tag lets each overview row lead back to its inverter object; the
                ' import/export and copy rows carry no Tag.
                lvi.Tag = wr

                With lvi.SubItems

                    .Add(wr.Hersteller)
                    .Add(wr.getBeschreibung1().ToString())
                    .Add(wr.PacNenn_VA.ToString(RS(18810)))
                    .Add(wr.PdcNenn_W.ToString(RS(18810)))
                    .Add((wr.EtaMax_Absolute * 100).ToString(RS(18810)))

                End With

                i += 1

                lvUebersicht.Items.Add(lvi)

            Next
        End If


    End Sub


#Region " Initialisierung der ListViews "

    ''' <summary>
    ''' Sets up the import/export list in details view with full-row and multiple selection, so
    ''' several inverters can be marked at once.
    ''' </summary>
    Private Sub initListViewImportExport()

        Dim basicCellSize As Integer

        With lvListeImportExport

            .FullRowSelect = True

            .Margin = New Padding(20, 5, 20, 0)

            .MultiSelect = True

            .Text = RS(73172)

            .buttonHeight = 16

            .TabIndex = 0

            .GridLines = True

            .HeaderStyle = ColumnHeaderStyle.Clickable

            .AllowColumnReorder = False

            .View = View.Details

            .Font = Galnelio.basisFont

            .Clear()

            ' The width unit comes from the overview list, not from this one, so all three lists
            ' share one column scale. For example, a width of 700 gives 20 per unit. The
            ' 2+7+9+5+5+5 = 33 units then give columns of 40, 140, 180, 100, 100 and 100, which is
            ' 660 in total, or 33/35 of the overview width.
            basicCellSize = CInt(lvUebersicht.Width / 35)

            .Add(New ColumnHeader(RS(76898), 2 * basicCellSize, HorizontalAlignment.Right))
            .Add(New ColumnHeader(RS(73232), 7 * basicCellSize, HorizontalAlignment.Left))
            .Add(New ColumnHeader(RS(67574), 9 * basicCellSize, HorizontalAlignment.Left))
            .Add(New ColumnHeader(RS(93118), 5 * basicCellSize, HorizontalAlignment.Right))
            .Add(New ColumnHeader(RS(93168), 5 * basicCellSize, HorizontalAlignment.Right))
            .Add(New ColumnHeader(RS(93218), 5 * basicCellSize, HorizontalAlignment.Right))

        End With

    End Sub

    ''' <summary>
    ''' Sets up the copy list like the import/export list, except that only one row can be selected
    ''' at a time.
    ''' </summary>
    Private Sub initListViewCopy()

        Dim basicCellSize As Integer

        With lvListeCopy

            .FullRowSelect = True

            .Margin = New Padding(20, 5, 20, 0)

            .MultiSelect = False

            .Text = RS(73172)

            .buttonHeight = 16

            .TabIndex = 0

            .GridLines = True

            .HeaderStyle = ColumnHeaderStyle.Clickable

            .AllowColumnReorder = False

            .View = View.Details

            .Font = Galnelio.basisFont

            .Clear()

            ' Uses the same overview-based unit and column weights as the import/export list, so
            ' the columns of both lists line up.
            basicCellSize = CInt(lvUebersicht.Width / 35)

            .Add(New ColumnHeader(RS(76898), 2 * basicCellSize, HorizontalAlignment.Right))
            .Add(New ColumnHeader(RS(73232), 7 * basicCellSize, HorizontalAlignment.Left))
            .Add(New ColumnHeader(RS(67574), 9 * basicCellSize, HorizontalAlignment.Left))
            .Add(New ColumnHeader(RS(93118), 5 * basicCellSize, HorizontalAlignment.Right))
            .Add(New ColumnHeader(RS(93168), 5 * basicCellSize, HorizontalAlignment.Right))
            .Add(New ColumnHeader(RS(93218), 5 * basicCellSize, HorizontalAlignment.Right))

        End With


    End Sub

#End Region


End Class
