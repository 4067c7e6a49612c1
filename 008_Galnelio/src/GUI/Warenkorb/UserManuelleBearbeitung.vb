' Lets the user edit a bill of materials by hand from a list view, through a context menu and an
' add button, without changing any data itself. Add, delete and reset are raised as events to the
' host, each carrying schreibeWerteAufGui as the callback that redraws the list. Adding and
' changing a quantity open modal dialogs that are handed fireEventAddArtikelHinzufuegen (and, for
' adding, fireEventHoleArtikel) as callbacks, while deleting raises the add event with a negated
' quantity. The flags m_addartikel and m_delartikel record pending changes; handlers and setAktiv
' set them, the reset item clears them, and they only decide whether the reset item is offered.
Imports PVscout.Sprache
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Controls.Menue
Imports Galnelio.Sprache

Imports Galnelio.Stueckliste

Namespace GUI.Warenkorb
Public Class UserManuelleBearbeitung
    Inherits UserStueckliste

#Region "ContextMenue"

    ''' <summary>
    ''' Callback through which the host hands back the articles of a group, so the add dialog can
    ''' fill its selection list; it is passed on unchanged by fireEventHoleArtikel.
    ''' </summary>
    Public Delegate Sub delegateSchreibeLVAuswahlartikel(ByVal p_arrArktikel As List(Of Galnelio.Artikel.Artikel))

    Public Overrides Function getDescription() As Galnelio.Controls.StatusMonitor.Message
        Return Galnelio.Controls.StatusMonitor.Message.DESCSTUECKLISTEMANUEL
    End Function

    Public Overrides Sub setLanguage()
        ' A hidden page is not refreshed here; it fetches its values again in setAktiv when it is
        ' shown.
        If Me.Visible Then
            RaiseEvent BillOfMaterialsHolen(Me, AddressOf Me.schreibeWerteAufGui)
        End If
    End Sub
    Public Overrides Sub setAktiv()
        Me.Visible = True
        RaiseEvent BillOfMaterialsHolen(Me, AddressOf Me.schreibeWerteAufGui)
        ' m_addartikel is true only when the project's difference list has entries, so the reset
        ' item is offered for changes already recorded; a missing project, difference list or
        ' inner list counts as no changes.
        If g_projekt Is Nothing OrElse g_projekt.DiffStueckListe Is Nothing OrElse g_projekt.DiffStueckListe.Stucklistenliste Is Nothing Then
            m_addartikel = False
        ElseIf g_projekt.DiffStueckListe.Stucklistenliste.Count > 0 Then
            m_addartikel = True
        Else
            m_addartikel = False
        End If
        ' The order button of the base control is not offered on this page.
        Me.btnBestellungabschicken.Visible = False
    End Sub

    ''' <summary>
    ''' The host does the actual work for each of these events and, where a delegateSchreibeWerte is
    ''' passed, calls it to write the new values back onto the list view.
    ''' </summary>
    Public Event BillOfMaterialsHolen(ByVal sender As Object, ByVal func As UserStueckliste.delegateSchreibeWerte)
    Public Event AddArtikelHinzufuegen(ByVal p_sender As Object, ByVal p_Artikelnummer As String, ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_Anzahl As Decimal, ByVal p_func As UserStueckliste.delegateSchreibeWerte, ByVal p_verpakungseinheit As Decimal)
    Public Event HoleArtiekelAusDB(ByVal p_sender As Object, ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_func As delegateSchreibeLVAuswahlartikel)
    Public Event SetzeStuecklisteZurueck(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_func As UserStueckliste.delegateSchreibeWerte)
    Private cmArtikelHinzufuegen, cmArtikelAnzahlAndern, cmStuecklisteAenderungZuruecksetzen As Galnelio.Controls.Menue.MenuItem
    Private cmArtikelloeschen As Galnelio.Controls.Menue.MenuItem
    Private cmSep1, cmSep2, cmSep3 As Galnelio.Controls.Menue.MenuItem
    Protected Overrides Sub initcontextMenu()
        Me.m_contextMenue = New Galnelio.Controls.Menue.ContextMenu
        cmArtikelHinzufuegen = New Galnelio.Controls.Menue.MenuItem
        cmArtikelAnzahlAndern = New Galnelio.Controls.Menue.MenuItem
        cmStuecklisteAenderungZuruecksetzen = New Galnelio.Controls.Menue.MenuItem
        cmArtikelloeschen = New Galnelio.Controls.Menue.MenuItem
        cmSep1 = New Galnelio.Controls.Menue.MenuItem
        cmSep2 = New Galnelio.Controls.Menue.MenuItem
        cmSep3 = New Galnelio.Controls.Menue.MenuItem
        cmArtikelHinzufuegen.TextKey = 249448
        cmArtikelAnzahlAndern.TextKey = 249512
        cmStuecklisteAenderungZuruecksetzen.TextKey = 249596
        cmArtikelloeschen.TextKey = 249650
        cmSep1.TextKey = "-"
        cmSep2.TextKey = "-"
        cmSep3.TextKey = "-"
        'sortierung
        m_contextMenue.MenuItems.Add(cmArtikelAnzahlAndern)
        m_contextMenue.MenuItems.Add(cmArtikelHinzufuegen)
        m_contextMenue.MenuItems.Add(cmArtikelloeschen)
        m_contextMenue.MenuItems.Add(cmSep2)
        m_contextMenue.MenuItems.Add(cmStuecklisteAenderungZuruecksetzen)
        m_contextMenue.MenuItems.Add(cmSep3)

        'Sichtbarkeit
        cmArtikelHinzufuegen.Visible = True
        ' These are only starting values; contextMenue_Popup decides visibility again each time
        ' the menu opens.
        cmArtikelAnzahlAndern.Visible = True
        cmArtikelloeschen.Visible = True
        cmStuecklisteAenderungZuruecksetzen.Visible = True
        cmSep2.Visible = True

        MyBase.initcontextMenu(CType(Me.m_contextMenue, Galnelio.Controls.Menue.ContextMenu))
        Me.buArtikelHinzufuegen.Visible = True
    End Sub


    ' Wie der Konstruktor der Stückliste: die Steuerelemente dieser Seite, dann ihre Handler (initHandler
    ' rief sonst niemand: Artikel hinzufügen, Anzahl ändern, Löschen und Zurücksetzen taten nichts).
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.initHandler()
    End Sub

    Private Sub initHandler()
        ' AddHandler needs the menu items and the button to exist already, which is why this runs
        ' after InitializeComponent in the constructor.
        AddHandler Me.cmArtikelHinzufuegen.Click, AddressOf Me.cmArtikelHinzufuegen_Click
        AddHandler Me.cmArtikelAnzahlAndern.Click, AddressOf Me.cmArtikelAnzahlAendern_Click
        AddHandler Me.cmStuecklisteAenderungZuruecksetzen.Click, AddressOf Me.cmStuecklisteZuruecksetzen_Click
        AddHandler Me.cmArtikelloeschen.Click, AddressOf Me.cmArtikelLoeschen_Click
        ' The visible add button and the add menu item share one handler, so both open the same
        ' dialog.
        AddHandler Me.buArtikelHinzufuegen.Click, AddressOf Me.cmArtikelHinzufuegen_Click
    End Sub

    Private Sub cmArtikelLoeschen_Click(sender As Object, e As System.EventArgs)
        ' The article number is looked up by manufacturer (column 1) and description (column 3) in
        ' the loaded list; if that finds nothing, the row's Tag is used, and if that is empty too,
        ' column 2.
        Dim l_artikelnummer As String = Me.getArtikelnummer(Me.lvListe.SelectedItems.Item(0).SubItems.Item(1).Text, Me.lvListe.SelectedItems.Item(0).SubItems.Item(3).Text)
        If l_artikelnummer = String.Empty Or l_artikelnummer = "" Then
            l_artikelnummer = CStr(Me.lvListe.SelectedItems.Item(0).Tag)
        End If
        If l_artikelnummer = String.Empty Then
            l_artikelnummer = Me.lvListe.SelectedItems.Item(0).SubItems.Item(2).Text
        End If
        ' Deleting is an add with the negated quantity and no article group, e.g. a quantity
        ' column of "4" is sent as -4, together with the packing unit from column 5.
        RaiseEvent AddArtikelHinzufuegen(Me, l_artikelnummer, Nothing, CDec(CInt(Me.lvListe.SelectedItems.Item(0).SubItems.Item(4).Text) * -1.0), AddressOf Me.schreibeWerteAufGui, CDec(Me.lvListe.SelectedItems.Item(0).SubItems.Item(5).Text))
        ' Marks a pending deletion so the reset item is offered the next time the menu opens.
        m_delartikel = True
    End Sub

    Private Sub contextMenue_Popup(sender As Object, e As System.EventArgs) Handles m_contextMenue.Popup
        ' Quantity change and delete are offered only with a selected row and a loaded bill of
        ' materials; the delete handler reads SelectedItems(0) without checking, so it relies on
        ' this.
        Me.cmArtikelAnzahlAndern.Visible = Me.lvListe.SelectedItems.Count > 0 And Me.m_Stuecklistevorhanden
        Me.cmArtikelloeschen.Visible = Me.lvListe.SelectedItems.Count > 0 And Me.m_Stuecklistevorhanden
        ' The reset item and its separator appear only while there is at least one pending add,
        ' change or delete.
        Me.cmStuecklisteAenderungZuruecksetzen.Visible = Me.m_addartikel Or Me.m_delartikel
        Me.cmSep2.Visible = Me.cmStuecklisteAenderungZuruecksetzen.Visible
    End Sub
    Private Sub cmStuecklisteZuruecksetzen_Click(sender As Object, e As System.EventArgs)
        ' Here the menu item is passed on as sender, not this control.
        RaiseEvent SetzeStuecklisteZurueck(sender, e, AddressOf Me.schreibeWerteAufGui)
        ' The host has been asked to discard all changes, so neither flag stays set.
        m_delartikel = False
        m_addartikel = False
    End Sub
    ''' <summary>Diese Funktion feuert das EVent fuer Hinzufuegen eines Artikels
    ''' </summary>
    Public Sub fireEventAddArtikelHinzufuegen(ByVal p_Artikelnummer As String, ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_Anzahl As Decimal, ByVal p_verpakungseinheit As Decimal)
        RaiseEvent AddArtikelHinzufuegen(Me, p_Artikelnummer, p_ArtikelGruppe, p_Anzahl, AddressOf Me.schreibeWerteAufGui, p_verpakungseinheit)
    End Sub
    ''' <summary>Holt alle Artikel aus DB und fuellt Listview in Form bearbeiten
    ''' </summary>
    Public Sub fireEventHoleArtikel(ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_func As delegateSchreibeLVAuswahlartikel)
        RaiseEvent HoleArtiekelAusDB(Me, p_ArtikelGruppe, p_func)
    End Sub

#Region "private handler"
    'Erstellt das Fenster zum einfuevgen einer manuellen schnittstelle

    Private Sub cmArtikelHinzufuegen_Click(sender As Object, e As System.EventArgs)
        ' The dialog gets the parent form, its title text, a callback that raises the add event, a
        ' callback that asks the host for a group's articles, and the error message it may report.
        Dim l_frmArtikelHinzufuegen As FrmArtikelHinzufuegen = New FrmArtikelHinzufuegen(Me.ParentForm, (PVscout.Sprache.Sprache.getText(249706)), AddressOf Me.fireEventAddArtikelHinzufuegen, New FrmArtikelHinzufuegen.HoleArtikel(AddressOf Me.fireEventHoleArtikel), Me.m_fehlermeldungStuecklisteNichtVorhanden)
        ' On OK the "no bill of materials" status message is cleared and the reset item becomes
        ' available.
        If l_frmArtikelHinzufuegen.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteNichtVorhanden)
            m_addartikel = True
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        l_frmArtikelHinzufuegen.Dispose()
    End Sub
    ''' <summary>Aendern der Anzahl eines in Listview markierten Artikels
    ''' </summary>
    Private Sub cmArtikelAnzahlAendern_Click(sender As Object, e As System.EventArgs)
        Dim l_artikelnummer As String
        ' Same precondition as in contextMenue_Popup; this also covers a call while the menu still
        ' shows the item but nothing is selected.
        If Me.lvListe.SelectedItems.Count > 0 And Me.m_Stuecklistevorhanden Then
            l_artikelnummer = Me.getArtikelnummer(Me.lvListe.SelectedItems.Item(0).SubItems.Item(1).Text, Me.lvListe.SelectedItems.Item(0).SubItems.Item(3).Text)
            If l_artikelnummer = String.Empty Or l_artikelnummer = "" Then
                l_artikelnummer = CStr(Me.lvListe.SelectedItems(0).Tag)
            End If
            If l_artikelnummer = String.Empty Then
                l_artikelnummer = Me.lvListe.SelectedItems.Item(0).SubItems.Item(2).Text
            End If
            ' The dialog receives manufacturer, description and column 6 for display, the current
            ' quantity (column 4) and packing unit (column 5), and the resolved article number; it
            ' raises the change through fireEventAddArtikelHinzufuegen.
            Dim l_dlgFrmArtikelAnzahlAendern As FrmArtikelAnzahlAendern = New FrmArtikelAnzahlAendern(Me.ParentForm, (PVscout.Sprache.Sprache.getText(249756)), Me.lvListe.SelectedItems.Item(0).SubItems.Item(1).Text, Me.lvListe.SelectedItems.Item(0).SubItems.Item(3).Text, Me.lvListe.SelectedItems.Item(0).SubItems.Item(6).Text, CInt(Me.lvListe.SelectedItems.Item(0).SubItems.Item(4).Text), CDec(Me.lvListe.SelectedItems.Item(0).SubItems.Item(5).Text), AddressOf Me.fireEventAddArtikelHinzufuegen, l_artikelnummer)
            If l_dlgFrmArtikelAnzahlAendern.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteNichtSelectiert)
                Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteNichtVorhanden)
                m_addartikel = True
            End If
            l_dlgFrmArtikelAnzahlAendern.Dispose()
        Else
            ' A missing bill of materials is reported before a missing selection, so only one of
            ' the two messages is set.
            If Not Me.m_Stuecklistevorhanden Then
                Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteNichtVorhanden)
            Else
                Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteNichtSelectiert)
            End If
        End If
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns the number of the first item whose manufacturer and first description both match
    ''' exactly (case-sensitive, ordinal comparison), or an empty string when no item matches.
    ''' </summary>
    Public Function getArtikelnummer(ByVal p_Hersteller As String, ByVal p_Beschreibung1 As String) As String
        Dim l_ArtikelNummer As String = String.Empty
        Dim l_Hersteller As String = p_Hersteller
        Dim artikel As BillOfMaterialsItem
        For Each artikel In Me.m_Stueckliste.Items
            If String.Equals(artikel.Artikel.Hersteller, l_Hersteller) Then
                If String.Equals(artikel.Artikel.getBeschreibung1, p_Beschreibung1) Then
                    If String.IsNullOrEmpty(l_ArtikelNummer) Then
                        l_ArtikelNummer = artikel.Artikel.Artikelnummer
                    End If
                    ' The search stops at the first match, so with duplicate manufacturer and
                    ' description pairs only the earliest item's number is returned, even if that
                    ' number is empty.
                    Exit For
                End If
            End If
        Next
        Return l_ArtikelNummer
    End Function
#End Region


#End Region

End Class
End Namespace
