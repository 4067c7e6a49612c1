' Fills and edits the article overview of the offer form: fillListView renders articles into the
' list view, and its source is the full list, a product group filter or a text search. writeValues
' copies one article into the edit fields. setSelectedArtikel checks those fields and writes them
' back into m_EditingArtikel and m_ArtikelListe, after which setSelectedArtikelLv redraws that
' article's row in place. Own article numbers are kept in m_BenutzerartikelnummernDict and
' announced through an event, while price entries in m_PreiseListe are added or overwritten. The
' save path reads m_EditingArtikel throughout, so it must be set before those methods run.
Partial Public Class FrmAngebotdaten
    Inherits FrmBase

    ''' <summary>
    ''' Rebuilds every row from scratch: the first column is a running position starting at 1, and
    ''' the article itself rides in Tag so later edits can reach it from the row.
    ''' </summary>
    Private Sub fillListView(ByVal p_ListView As Galnelio.Controls.ListView, ByVal p_ArtikelListe As List(Of Galnelio.Artikel.Artikel))
        p_ListView.Items.Clear()
        ' The guard tests the m_ArtikelListe field, not the list passed in, so with no field list
        ' the view stays empty whatever is passed.
        If Not m_ArtikelListe Is Nothing Then
            Dim lintCount As Integer = 1

            ' The list view's own collection: a New ListViewItemCollection(p_ListView) is, under Mono, a collection apart from the list.
            Dim lCollection As ListView.ListViewItemCollection = p_ListView.Items

            For Each lArtikel As Galnelio.Artikel.Artikel In p_ArtikelListe
                Dim lStringBenutzerArtikelnummer As String = BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(lArtikel.Artikelnummer, "")
                ' The converter hands back the article number itself when no own number exists, so
                ' an equal value means "none" and the column stays blank.
                If lStringBenutzerArtikelnummer = lArtikel.Artikelnummer Then
                    lStringBenutzerArtikelnummer = String.Empty
                End If

                Dim lItem As ListViewItem = New ListViewItem(CStr(lintCount))
                lItem.Tag = lArtikel

                With lItem.SubItems
                    .Add(lArtikel.Hersteller)
                    .Add(lArtikel.getBeschreibung1())
                    .Add(lArtikel.Artikelnummer)
                    .Add(lStringBenutzerArtikelnummer)
                    ' The price column is the plain decimal text with a euro sign appended, e.g.
                    ' 12.5 becomes "12.5€" (decimal separator per current culture).
                    .Add(CStr(lArtikel.Preis) & "€")

                    .Add(IIf(lArtikel.ArtikelIstVerfuegbar, Galnelio.Sprache.Sprache.getText("TxtVerfuegbar"), Galnelio.Sprache.Sprache.getText("TxtNichtVerfuegbar")))
                End With
                lintCount += 1

                lCollection.Add(lItem)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Filter combo handler: a concrete product group loads that group's articles, and ALLE falls
    ''' back to the full m_ArtikelListe.
    ''' </summary>
    Private Sub fillListviewNachFilter(ByVal sender As Object, ByVal e As EventArgs)
        If Me.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedValue IsNot Nothing AndAlso Me.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedValue <> Galnelio.Typ.ArtikelGruppe.ALLE Then
            fillListView(Me.lvListeOverview, ModPVscout.g_dlgMain_HoleArtiekelmitArtikelgruppe(DirectCast(Me.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedValue, Galnelio.Typ.ArtikelGruppe), False))
        ElseIf Me.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedValue = Galnelio.Typ.ArtikelGruppe.ALLE Then
            fillListView(Me.lvListeOverview, m_ArtikelListe)
        End If
    End Sub

    ''' <summary>
    ''' Runs the search panel's filter over m_ArtikelListe and shows only the hits; an empty search
    ''' box leaves the view as it is.
    ''' </summary>
    Public Sub StarteSuche(ByVal sender As Object, ByVal e As EventArgs)
        Dim m_ArtikelListeNeu As List(Of Galnelio.Artikel.Artikel)
        'Wenn das Textfeld leer ist und man versucht es zu suchen kommt NullReferenzException
        If Not Me.upSuche.tb_Suchobjekt.Text = String.Empty Then

            m_ArtikelListeNeu = DirectCast(Me.upSuche, UserpartArtikelsuche).Suche(Me.m_ArtikelListe)
        Else
            Return
        End If
        fillListView(Me.lvListeOverview, m_ArtikelListeNeu)
        ' The handler is detached while the combo text is reset, so the reset cannot fire the
        ' filter and overwrite the search hits just shown; it is attached again right after.
        RemoveHandler Me.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedIndexChanged, New Galnelio.Controls.ComboBoxLanguage.SelectedIndexChangedEventHandler(AddressOf fillListviewNachFilter)
        Me.upProduktgruppenfilter.cbArtikelgruppenfilter.ResetText()
        AddHandler Me.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedIndexChanged, New Galnelio.Controls.ComboBoxLanguage.SelectedIndexChangedEventHandler(AddressOf fillListviewNachFilter)
        Return
    End Sub

    Public Sub SucheKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' KeyData includes modifier keys, so only a bare Enter starts the search; Shift+Enter does
        ' not.
        If e.KeyData = Keys.Enter Then
            StarteSuche(Me, Nothing)
        End If
    End Sub

    Private Sub writeValues(ByVal p_Artikel As Galnelio.Artikel.Artikel)
        Dim lstrBenutzerartikelnummer As String
        ' With no article the fields get defaults: empty number, price 0 and available; the
        ' description label keeps its previous text.
        If p_Artikel Is Nothing Then
            Me.tb_Artikelnummer.Text = String.Empty
            Me.tb_Preis.Text = CStr(0)
            Me.cbVerfuegbar.setSelected(Galnelio.Typ.Entscheidung.JA)
        Else
            lstrBenutzerartikelnummer = BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(p_Artikel.Artikelnummer, "")
            If lstrBenutzerartikelnummer = p_Artikel.Artikelnummer Then
                lstrBenutzerartikelnummer = String.Empty

            End If

            Me.tb_Artikelnummer.Text = lstrBenutzerartikelnummer
            Me.tb_Preis.Text = CStr(p_Artikel.PreisFuerErstellung)
            Me.labBeschreibung.Text = p_Artikel.getBeschreibung1()
            Me.cbVerfuegbar.setSelected(IIf(p_Artikel.ArtikelIstVerfuegbar, Galnelio.Typ.Entscheidung.JA, Galnelio.Typ.Entscheidung.NEIN))
        End If
    End Sub

    ''' <summary>
    ''' True when the entered own number equals the article number of another article in
    ''' m_ArtikelListe; the article being edited is skipped so keeping its own number is no clash.
    ''' </summary>
    Private Function ArtikelnummerVorhandenOhneSelectedArtikel() As Boolean
        ' Ohne eigene Nummer (writeValues zeigt dann ein leeres Feld) gleicht sie keiner.
        If String.IsNullOrEmpty(Me.tb_Artikelnummer.Text) Then Return False
        For Each lArtikel As Galnelio.Artikel.Artikel In Me.m_ArtikelListe
            If lArtikel.Artikelnummer = Me.m_EditingArtikel.Artikelnummer Then
                Continue For
            End If
            If lArtikel.Artikelnummer = Me.tb_Artikelnummer.Text Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Saves the edit fields into m_EditingArtikel. Results: -1 when no single row is selected and
    ''' the passed index is negative, -2 for an empty or non-numeric price, -3 for a number clash.
    ''' Otherwise it returns the list position replaced, or -1 when the article was appended.
    ''' Example: no selection, index 3, price "abc" gives -2.
    ''' </summary>
    Private Function setSelectedArtikel(ByVal selectedArtikelIndex As Integer) As Integer

        Dim lIntSelectedArtikelIndex As Integer

        If Not Me.lvListeOverview.SelectedItems.Count = 1 Then
            If Not selectedArtikelIndex >= 0 Then
                Return -1
            End If
        End If

        If Me.tb_Preis.Text = String.Empty Then
            Return -2
        ElseIf Not IsNumeric(Me.tb_Preis.Text) Then
            Return -2
        End If

        If Me.ArtikelnummerVorhandenOhneSelectedArtikel() Then
            Return -3
        End If

        ' The position is looked up before anything changes; with several equal article numbers
        ' the last one wins.
        lIntSelectedArtikelIndex = Me.m_ArtikelListe.FindLastIndex(Function(lArtikel) lArtikel.Artikelnummer = Me.m_EditingArtikel.Artikelnummer)

        ' The own-number map is touched only when the text differs from the article number, so
        ' re-entering the article number itself stores nothing.
        If Not Me.m_EditingArtikel.Artikelnummer = Me.tb_Artikelnummer.Text Then
            addOrSetToBenutzerartikelnummer(Me.m_EditingArtikel.Artikelnummer, Me.tb_Artikelnummer.Text)
        End If

        Me.m_EditingArtikel.setPreisFuerErstellung(DirectCast(Me.tb_Preis, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0))

        ' Availability is true only for JA; any other choice stores false.
        Me.m_EditingArtikel.setArtikelIstVerfuegbar(Me.cbVerfuegbar.getSelected() = Galnelio.Typ.Entscheidung.JA)

        If lIntSelectedArtikelIndex <> -1 Then
            Me.m_ArtikelListe(lIntSelectedArtikelIndex) = Me.m_EditingArtikel
        Else
            Me.m_ArtikelListe.Add(m_EditingArtikel)
        End If

        Return lIntSelectedArtikelIndex
    End Function

    ''' <summary>
    ''' Builds a replacement row for m_EditingArtikel at the same list view position. A negative
    ''' index uses the first selected row, so a selection must exist then.
    ''' </summary>
    Private Function setSelectedArtikelLv(ByVal selectedArtikelIndex As Integer) As Integer 'Return Listviewindex

        Dim lNewItem As ListViewItem
        Dim lIntListviewIndex As Integer
        Dim lSelectedItem As ListViewItem = Nothing

        If selectedArtikelIndex >= 0 Then
            lSelectedItem = Me.lvListeOverview.Items(selectedArtikelIndex)
        Else
            lSelectedItem = Me.lvListeOverview.SelectedItems(0)
        End If

        lIntListviewIndex = lSelectedItem.Index

        ' The position number from the old row is carried over, so numbering stays unchanged.
        lNewItem = New ListViewItem(lSelectedItem.SubItems(0).Text)

        Dim lStringBenutzerArtikelnummer As String = BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(Me.m_EditingArtikel.Artikelnummer, "")

        lNewItem.Tag = Me.m_EditingArtikel

        With lNewItem.SubItems
            .Add(Me.m_EditingArtikel.Hersteller)
            .Add(Me.m_EditingArtikel.getBeschreibung1())
            .Add(Me.m_EditingArtikel.Artikelnummer)
            ' The own-number column takes the text box directly; an empty box shows blank,
            ' matching fillListView.
            .Add(Me.tb_Artikelnummer.Text)
            .Add(Me.m_EditingArtikel.PreisFuerErstellung.ToString() & "€")

            .Add(IIf(Me.m_EditingArtikel.ArtikelIstVerfuegbar, Galnelio.Sprache.Sprache.getText("TxtVerfuegbar"), Galnelio.Sprache.Sprache.getText("TxtNichtVerfuegbar")))
        End With

        ' Assigning into Items swaps the row in place instead of appending, so order and index
        ' stay stable.
        Me.lvListeOverview.Items(lSelectedItem.Index) = lNewItem

        Return lIntListviewIndex
    End Function


    ''' <summary>
    ''' Stores one own number per article number, replacing any earlier entry, and creates the map
    ''' on first use.
    ''' </summary>
    Private Sub addOrSetToBenutzerartikelnummer(ByVal p_EditArtikelArtikelnummer As String, ByVal p_ArtikelnummerNeu As String)

        ' An empty own number is stored as the article number itself, which is shown blank.
        If p_ArtikelnummerNeu = String.Empty Then p_ArtikelnummerNeu = p_EditArtikelArtikelnummer

        Dim lEintrag As KeyValuePair(Of String, List(Of String)) = New KeyValuePair(Of String, List(Of String))(p_EditArtikelArtikelnummer, New List(Of String)(New String() {p_EditArtikelArtikelnummer, p_ArtikelnummerNeu}))

        If Not Me.m_BenutzerartikelnummernDict Is Nothing AndAlso Me.m_BenutzerartikelnummernDict.ContainsKey(p_EditArtikelArtikelnummer) Then
            ' Remove then Add is needed because Dictionary.Add throws on an existing key.
            Me.m_BenutzerartikelnummernDict.Remove(p_EditArtikelArtikelnummer)
            Me.m_BenutzerartikelnummernDict.Add(p_EditArtikelArtikelnummer, New List(Of String)(New String() {p_ArtikelnummerNeu}))
        Else
            If m_BenutzerartikelnummernDict Is Nothing Then
                m_BenutzerartikelnummernDict = New Dictionary(Of String, List(Of String))
            End If
            m_BenutzerartikelnummernDict.Add(p_EditArtikelArtikelnummer, New List(Of String)(New String() {p_ArtikelnummerNeu}))
        End If

        ' The whole map is raised, not just the changed entry, so listeners receive every own
        ' number at once.
        RaiseEvent SchreibeBenutzerartikelnummernDatenbank(Me, Me.m_BenutzerartikelnummernDict)

    End Sub

    ''' <summary>
    ''' Sets the price for an article number in m_PreiseListe: the first entry with that number is
    ''' overwritten, otherwise a new entry is appended.
    ''' </summary>
    Private Sub addOrSetToDbPreise(ByVal p_Artikelnummer As String, ByVal p_Preis As Decimal)
        For l_ArtikelPreisIndex As Integer = 0 To Me.m_PreiseListe.Count - 1
            If Me.m_PreiseListe(l_ArtikelPreisIndex).getArtikelnummer = p_Artikelnummer Then
                ' gibt es schon in der Liste, überschreibe Preis
                Me.m_PreiseListe(l_ArtikelPreisIndex).setPreis(p_Preis)
                Return
            End If
        Next
        ' Artikelnummer nicht gefunden, Artikelnummer muss hinzugefügt werden.
        Me.m_PreiseListe.Add(New Galnelio.DbPreise(p_Artikelnummer, p_Preis))
    End Sub


End Class
