' Dialog that lets the user pick an article from a product group or a search result and hand it,
' with a count and a packaging unit, to a callback supplied by the caller. Choosing a product
' group makes fillListviewNachFilter call the HoleArtikel delegate with SchreibeLV as its
' callback, which rebuilds the list through erstelleLvListe. The search button, or Return in the
' search field, filters the group's articles and fills the list the same way. Each row carries its
' article number in its Tag, and m_Artikel keeps the last non-empty list so getArtikelnummer can
' look a number up when a Tag is empty. Selecting a row enables OK and Übernehmen and sets up the
' packaging-unit field; OK adds the article and closes, Übernehmen adds it and keeps the dialog
' open.
#Region "Imports"


Imports Galnelio.Artikel

Imports Galnelio.Typ
Imports Galnelio.Constants
Imports Galnelio.Controls
Imports Galnelio.Sprache.Sprache

#End Region

#Region "public Class FrmArtikelHinzufuegen"

Partial Public Class FrmArtikelHinzufuegen

#Region "Delegates + Events"

    ''' <summary>
    ''' Callback that takes the chosen article. The button handlers pass the count already converted
    ''' by getValueInBaseUnit and a packaging unit that is never 0.
    ''' </summary>
    Public Delegate Sub addArtikelHinzufuegen(ByVal p_Artikelnummer As String, ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_Anzahl As Decimal, ByVal p_verpakungseinheit As Decimal)
    Public Delegate Sub HoleArtikel(ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_func As GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel)
    Public Delegate Sub delegateSchreibeLVAuswahlartikel(ByVal p_arrArktikel As System.Collections.Generic.List(Of Artikel))

    ''' <summary>
    ''' Raised only through fireEventHoleArtikel; the dialog itself fetches articles through the
    ''' HoleArtikel delegate instead.
    ''' </summary>
    Public Event HoleArtiekelAusDB(ByVal p_sender As Object, ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_func As delegateSchreibeLVAuswahlartikel)

#End Region

    ''' <summary>
    ''' Set only by the second constructor. The OK and Übernehmen handlers invoke it without a null
    ''' check, so the parameterless constructor leaves them unusable.
    ''' </summary>
    Private m_addArtikel As addArtikelHinzufuegen
    Private m_getArtikelMitArtikelGruppe As HoleArtikel

    Private m_fehlermeldung As Galnelio.Controls.StatusMonitor.Objekt

    ''' <summary>
    ''' The article list last shown with at least one entry; an empty or missing list leaves it
    ''' unchanged. getArtikelnummer searches it.
    ''' </summary>
    Private m_Artikel As System.Collections.Generic.List(Of Artikel)
    Private m_AlleArtikel As System.Collections.Generic.List(Of Artikel)

#Region "Konstruktoren"

#Region "public New()"
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        initSucheUndFilterHandler()

    End Sub

    ''' <summary>
    ''' Der Dialog über p_Parent: p_addArtikel legt einen gewählten Artikel in den Warenkorb,
    ''' p_HoleArtikel holt die Artikel einer Produktgruppe, p_fehlermeldung ist die Meldung ohne Stückliste.
    ''' </summary>
    Public Sub New(ByVal p_Parent As Form, ByVal p_Title As String, ByVal p_addArtikel As addArtikelHinzufuegen, ByVal p_HoleArtikel As HoleArtikel, ByVal p_fehlermeldung As Galnelio.Controls.StatusMonitor.Objekt)
        ' The base form receives the parent and the title; the designer controls must exist before
        ' the handlers below can be attached to them.
        MyBase.New(p_Parent, p_Title)

        InitializeComponent()

        m_addArtikel = p_addArtikel
        m_getArtikelMitArtikelGruppe = p_HoleArtikel
        m_fehlermeldung = p_fehlermeldung
        ' The filter's SelectedIndexChanged handler is attached here, before
        ' upProduktgruppenfilter.init(). Any selection made during init therefore reaches
        ' fillListviewNachFilter, which needs m_getArtikelMitArtikelGruppe, so the delegates must
        ' be assigned before this call.
        initSucheUndFilterHandler()
        ' die Produktgruppen zur Wahl (wie FrmAngebotdaten); die erste gewählte füllt die Artikelliste
        upProduktgruppenfilter.init()
        ' die Verpackungseinheit beginnt bei einem Stück (buok_click liest sie als Zahl; gesperrt bleibt sie für Stückartikel)
        tbVerpakungseinheit.Text = "1"
        ' OK und Übernehmen der Grundform führen zu buok_click/bu_ubernehmen_click (wie FrmArtikelAnzahlAendern.initHandler);
        ' buok_click schließt selbst, erst wenn ein Artikel gewählt ist
        Me.CloseByOK = False
        ' Because CloseByOK is False, the dialog stays open after OK unless buok_click closes it
        ' itself.
        AddHandler Me.Ok, AddressOf buok_click
        AddHandler Me.Uebernehmen, AddressOf bu_ubernehmen_click

    End Sub

#End Region

#End Region

#Region "Eventhandling"

#Region "private sub initSucheUndFilterHandler()"

    ''' <summary>
    ''' bindet das Suche- und ComboboxFilter-Event  -> im GUI soll nach den bereits gefundenen Artikeln gefiltert werden
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initSucheUndFilterHandler()

        ' The search handlers are wired only when ArtikelsucheAktiv() allows it; otherwise the
        ' search part raises nothing into this form.
        If ArtikelsucheAktiv() = True Then
            AddHandler upSuche.btnStartSuche.Click, AddressOf StarteSuche
            AddHandler upSuche.tb_Suchobjekt.KeyUp, AddressOf SucheKeyUp
        End If
        ' The columns are rebuilt from scratch on each call, because clearColumns runs first.
        erstelleLvListeColumns()
        AddHandler upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedIndexChanged, AddressOf fillListviewNachFilter
    End Sub


#End Region

#Region "public Sub fireEventHoleArtikel()"

    ''' <summary>
    ''' Passes this form as the sender. When no handler is subscribed, RaiseEvent does nothing.
    ''' </summary>
    Public Sub fireEventHoleArtikel(ByVal p_ArtikelGruppe As ArtikelGruppe, p_func As delegateSchreibeLVAuswahlartikel)

        RaiseEvent HoleArtiekelAusDB(Me, p_ArtikelGruppe, p_func)


    End Sub
#End Region

#End Region

#Region "private Methoden"

#Region "private Sub erstelleLvListeColumns()"

    Private Sub erstelleLvListeColumns()
        ' The cast gives access to clearColumns and addColumn. The three columns are 40, 180 and
        ' 250 wide, and their headers are text keys rather than literal text.
        Dim sell As Galnelio.Controls.ListView = CType(Me.lvArtikel, Galnelio.Controls.ListView)
        sell.clearColumns()
        sell.addColumn(New Galnelio.Controls.ColumnHeader("GUI.Warenkorb.UserManuelleBearbeitung.frmArtikelHinzufuegen.HEADER_PREIS", 40, HorizontalAlignment.Right))
        sell.addColumn(New Galnelio.Controls.ColumnHeader("GUI.Warenkorb.UserManuelleBearbeitung.frmArtikelHinzufuegen.HEADER_ARTIKELNR", 180, HorizontalAlignment.Left))
        sell.addColumn(New Galnelio.Controls.ColumnHeader("GUI.Warenkorb.UserManuelleBearbeitung.frmArtikelHinzufuegen.HEADER_NAME", 250, HorizontalAlignment.Left))

        sell = Nothing
    End Sub

#End Region


#Region "public Sub SchreibeLV(ByVal p_arrArtikle As List(Of Artikel))"

    ''' <summary>
    ''' tauscht die entsprechende Listbox aus (nur wenn Artikel vorhanden sind!)
    ''' und schreibt die gefundenen Artikel rein
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SchreibeLV(ByVal p_arrArtikle As System.Collections.Generic.List(Of Artikel))

        ' The wait cursor covers only the synchronous rebuild of the list.
        MyBase.UseWaitCursor = True
        erstelleLvListe(p_arrArtikle)
        MyBase.UseWaitCursor = False

    End Sub

#End Region

#Region "private Sub erstelleLvListe(ByVal p_arrArtikel As List(Of Artikel))"

    ''' <summary>
    ''' Rebuilds the list and sets the unit of the count field. Every row on screen comes from the
    ''' passed list, filtered by availability.
    ''' </summary>
    Private Sub erstelleLvListe(ByVal p_arrArtikel As System.Collections.Generic.List(Of Artikel))
        lvArtikel.Items.Clear()

        ' The unit text is cleared first, so a null or empty list leaves the count field without a
        ' unit.
        tbArtikelanzahl.TextUnit = String.Empty

        If p_arrArtikel IsNot Nothing Then


            ' An empty list exits here. The rows are already cleared, but m_Artikel still holds
            ' the previous list.
            If p_arrArtikel.Count <= 0 Then
                Exit Sub
            End If

            m_Artikel = p_arrArtikel

            If (p_arrArtikel IsNot Nothing AndAlso p_arrArtikel.Count > 0) Then

                ' The count field's unit is taken from the first article only, including when that
                ' article is unavailable and gets no row. Rows of other units still share this
                ' unit.
                Dim kAeselekt As Artikel = p_arrArtikel(0)

                'Gebinde/Einheit auslesen
                If kAeselekt.Einheit IsNot Nothing Then
                    tbArtikelanzahl.TextUnit = kAeselekt.Einheit.ToString

                    ' Only METER_DREI_NKST switches the field to length units with a fixed display
                    ' unit. Every other unit, and a missing one shown as STUECK, gets
                    ' UnitConverterEnum.Unbekannt.
                    If kAeselekt.Einheit.Equals(Unit.METER_DREI_NKST) Then
                        tbArtikelanzahl.Unit = UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
                        tbArtikelanzahl.setDisplayUnit(Unit.METER_DREI_NKST, True)
                    Else
                        tbArtikelanzahl.Unit = UnitConverterCollection.UnitConverterEnum.Unbekannt
                    End If
                Else 'kein Gebinde/Einheit definiert
                    tbArtikelanzahl.TextUnit = Unit.STUECK.ToString
                    tbArtikelanzahl.Unit = UnitConverterCollection.UnitConverterEnum.Unbekannt
                End If

                ' Running row number starting at 1. It counts only the rows actually added; for
                ' example, articles A (available), B (not available) and C (available) give rows 1
                ' and 2.
                Dim intCount As Int32 = 1

                For Each kAeKelt As Artikel In p_arrArtikel
                    If kAeKelt.ArtikelIstVerfuegbar = False Then
                        Continue For
                    End If

                    ' The running number becomes the row text. Sub-items 1 and 2 hold Hersteller
                    ' and getBeschreibung1, which getArtikelnummer later matches against.
                    Dim lviAeKelt As New ListViewItem(intCount)
                    With lviAeKelt.SubItems
                        .Add(kAeKelt.Hersteller)
                        .Add(kAeKelt.getBeschreibung1)
                    End With

                    intCount = intCount + 1

                    ' The Tag keeps the article number of this row. getArtikelnummer is only used
                    ' when it is empty.
                    lviAeKelt.Tag = kAeKelt.Artikelnummer
                    lvArtikel.Items.Add(lviAeKelt)
                Next

            Else
                lvArtikel.Items.Add("")
                With lvArtikel.Items(0).SubItems
                    .Add("")
                    .Add(PVscout.Sprache.Sprache.getText("GUI.Warenkorb.UserManuelleBearbeitung.frmArtikelHinzufuegen.lvAuswahl.msg_no_results"))
                End With
            End If
        End If
    End Sub

#End Region

#Region "public Function getArtikelnummer(ByVal p_Hersteller As string, p_Beschreibung1 As string) As string"

    ''' <summary>
    ''' Scans all of m_Artikel without stopping, so when several articles share Hersteller and
    ''' description, the last one's number wins. It returns an empty string when nothing matches.
    ''' </summary>
    Public Function getArtikelnummer(ByVal p_Hersteller As String, p_Beschreibung1 As String) As String
        Dim artikelnummer As String

        artikelnummer = String.Empty

        For Each l_artikel As Artikel In m_Artikel
            If String.Equals(l_artikel.Hersteller, p_Hersteller) = True Then
                If String.Equals(l_artikel.getBeschreibung1(), p_Beschreibung1) = True Then
                    artikelnummer = l_artikel.Artikelnummer
                End If
            End If
        Next

        ' An empty result only writes to the console. Callers still pass the empty number on.
        If String.IsNullOrEmpty(artikelnummer) = True Then
            Console.WriteLine("No Nummer ist")
        End If

        Return artikelnummer
    End Function

#End Region

#Region "Event Handler"

#Region "public Sub StarteSuche(ByVal sender As Object, ByVal e As EventArgs)"
    Public Sub StarteSuche(ByVal sender As Object, ByVal e As EventArgs)

        Dim arr As List(Of Artikel)

        ' Reads the selected group's articles through the module function, not through
        ' m_getArtikelMitArtikelGruppe, and lets the search part filter them before they are
        ' listed.
        arr = CType(Me.upSuche, UserpartArtikelsuche).Suche(ModPVscout.g_dlgMain_HoleArtiekelmitArtikelgruppe(CType(upProduktgruppenfilter.getSelectedProduktgruppe, ArtikelGruppe), False))
        erstelleLvListe(arr)


    End Sub
#End Region

#Region "public Sub SucheKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)"

    ''' <summary>
    ''' EventHandler SucheKeyUp: Suche am Textfeld unterhalb der Artikelsuche auslösen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub SucheKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only Return starts a search, and the handler passes Nothing as the event arguments.
        If e.KeyCode = Keys.Return Then
            StarteSuche(Me, Nothing)
        End If
    End Sub

#End Region

#Region "private Sub fillListviewNachFilter(ByVal sender As Object, ByVal e As EventArgs)"
    Private Sub fillListviewNachFilter(ByVal sender As Object, ByVal e As EventArgs)

        ' Nothing happens when no product group is selected.
        If upProduktgruppenfilter.getSelectedProduktgruppe() Is Nothing = False Then
            ' SchreibeLV is handed over as the callback that receives the group's articles.
            Me.m_getArtikelMitArtikelGruppe.Invoke(CType(upProduktgruppenfilter.getSelectedProduktgruppe(), ArtikelGruppe), AddressOf SchreibeLV)
            ' Called with Nothing for e, so the buttons and the packaging field are brought into
            ' line with the selection after the list is refilled.
            lvArtikel_ItemSelectionChanged(sender, Nothing)
        End If
    End Sub

#End Region


#Region "private Sub buok_click(ByVal sender As System.Object, ByVal e As System.EventArgs)"

    ''' <summary>
    ''' buok_click: Handler zum Klick auf den OK Button, welcher den gewählten Artikel dem Warenkorb hinzufügt
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buok_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim l_Artikelnummer As String

        Dim l_Verpackungseinheit As Decimal

        ' While the search field holds the focus, OK is ignored and neither adds the article nor
        ' closes the dialog.
        If upSuche.tb_Suchobjekt.Focused = True Then
            Exit Sub
        End If

        'Neu: Prüfung, ob alle erforderlichen Felder ausgefüllt sind:
        If StatusMonitor.Objekt.checkEntrys(Me.Controls, StatusMonitor.Message.FALSCHEEINGABE_NUMMER_MISSED_STD, Nothing, -22, Nothing) = False Then
            Exit Sub
        End If
        ' The count field is mandatory (NotEmpty) but is passed over by the check above while it counts as not visible.
        If tbArtikelanzahl.isNullOrEmtpy() Then
            StatusMonitor.EventHandling.setStatusMonitorSub(Nothing, New StatusMonitor.Objekt(StatusMonitor.Message.FALSCHEEINGABE_NUMMER_MISSED_STD, StatusMonitor.Farbe.TECHOK, StatusMonitor.Show.NOTALWAYS))
            Exit Sub
        End If

        ' No selected row means nothing is added and the dialog stays open.
        If lvArtikel.SelectedIndices Is Nothing Then
            Exit Sub
        End If

        If lvArtikel.SelectedIndices.Count > 0 Then

            ' The row's Tag gives the article number. Matching sub-item 1 and sub-item 2 against
            ' m_Artikel is the fallback.
            l_Artikelnummer = CStr(lvArtikel.SelectedItems(0).Tag)

            If String.IsNullOrEmpty(l_Artikelnummer) Then
                l_Artikelnummer = getArtikelnummer(lvArtikel.SelectedItems(0).SubItems(1).Text, lvArtikel.SelectedItems(0).SubItems(2).Text)
            End If

            'Verpackungseinheit ermitteln und prüfen !
            l_Verpackungseinheit = CDec(tbVerpakungseinheit.Text)

            ' A packaging unit of 0 is replaced by 1, so the callback never receives 0.
            If (l_Verpackungseinheit = 0) Then
                l_Verpackungseinheit = 1
            End If

            ' The group passed along is whatever the filter shows now, which is also what the
            ' search and the listed rows used.
            m_addArtikel.Invoke(l_Artikelnummer, CType(Me.upProduktgruppenfilter.getSelectedProduktgruppe(), ArtikelGruppe), tbArtikelanzahl.getValueInBaseUnit(), l_Verpackungseinheit)

            ' OK closes the dialog itself, only after an article has been handed over.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Does the same checks and the same add as buok_click, but it does not look at the search
    ''' field's focus and it keeps the dialog open.
    ''' </summary>
    Private Sub bu_ubernehmen_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim l_Artikelnummer As String

        Dim l_Verpackungseinheit As Decimal

        'Neu: Prüfung, ob alle erforderlichen Felder ausgefüllt sind:
        If StatusMonitor.Objekt.checkEntrys(Me.Controls, StatusMonitor.Message.FALSCHEEINGABE_NUMMER_MISSED_STD, Nothing, -22, Nothing) = False Then
            Exit Sub
        End If
        ' The count field is mandatory (NotEmpty) but is passed over by the check above while it counts as not visible.
        If tbArtikelanzahl.isNullOrEmtpy() Then
            StatusMonitor.EventHandling.setStatusMonitorSub(Nothing, New StatusMonitor.Objekt(StatusMonitor.Message.FALSCHEEINGABE_NUMMER_MISSED_STD, StatusMonitor.Farbe.TECHOK, StatusMonitor.Show.NOTALWAYS))
            Exit Sub
        End If

        If lvArtikel.SelectedIndices.Count > 0 Then

            l_Artikelnummer = CStr(lvArtikel.SelectedItems(0).Tag)

            If String.IsNullOrEmpty(l_Artikelnummer) Then
                l_Artikelnummer = getArtikelnummer(lvArtikel.SelectedItems(0).SubItems(1).Text, lvArtikel.SelectedItems(0).SubItems(2).Text)
            End If

            'Verpackungseinheit ermitteln und prüfen !
            l_Verpackungseinheit = CDec(tbVerpakungseinheit.Text)

            If (l_Verpackungseinheit = 0) Then
                l_Verpackungseinheit = 1
            End If

            m_addArtikel.Invoke(l_Artikelnummer, CType(Me.upProduktgruppenfilter.getSelectedProduktgruppe(), ArtikelGruppe), tbArtikelanzahl.getValueInBaseUnit(), l_Verpackungseinheit)

            ' Focus returns to the list so the next article can be picked. The status message
            ' given to the constructor is then reset.
            lvArtikel.Select()
            StatusMonitor.EventHandling.resetStatusMonitorSub(Me, m_fehlermeldung)
        End If

    End Sub

#Region "private Sub lvArtikel_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)"
    ''' <summary>
    ''' Also called directly from fillListviewNachFilter with e as Nothing; e is never read here.
    ''' </summary>
    Private Sub lvArtikel_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvArtikel.ItemSelectionChanged
        Dim l_artikel As Artikel
        Dim l_Artikelnummer As String

        ' OK and Übernehmen are enabled exactly while a row is selected.
        If lvArtikel.SelectedIndices.Count > 0 Then
            MyBase.buFrmBaseApply.Enabled = True
            MyBase.buFrmBaseOk.Enabled = True
        Else
            MyBase.buFrmBaseApply.Enabled = False
            MyBase.buFrmBaseOk.Enabled = False
        End If

        If lvArtikel.SelectedIndices Is Nothing Then
            Exit Sub
        End If

        If (lvArtikel.SelectedIndices.Count <= 0) Then
            Exit Sub
        End If

        l_Artikelnummer = CStr(lvArtikel.SelectedItems(0).Tag)

        If String.IsNullOrEmpty(l_Artikelnummer) Then
            l_Artikelnummer = getArtikelnummer(lvArtikel.SelectedItems(0).SubItems(1).Text, lvArtikel.SelectedItems(0).SubItems(2).Text)
        End If

        ' The article is fetched again by its number to read its unit. If nothing is found, the
        ' packaging field keeps the state left by the previous selection.
        l_artikel = ModPVscout.g_dlgMain_holeArtiklemitArtikelnummer(l_Artikelnummer, Nothing)

        If l_artikel Is Nothing Then
            Exit Sub
        End If

        ' With no unit, the packaging field is disabled, and its unit text stays as set before.
        If l_artikel.Einheit Is Nothing Then
            tbVerpakungseinheit.Enabled = False
        Else
            tbVerpakungseinheit.TextUnit = l_artikel.Einheit.ToString
            ' A unit with 0 decimals, that is whole pieces, locks the packaging field. Only units
            ' that have decimals allow editing it.
            If CType(l_artikel.Einheit, Unit).Decimals = 0 Then
                tbVerpakungseinheit.Enabled = False
            Else
                tbVerpakungseinheit.Enabled = True
            End If
        End If

        tbVerpakungseinheit.WidthUnit = 50

    End Sub

#End Region

#End Region

#End Region

End Class
#End Region
