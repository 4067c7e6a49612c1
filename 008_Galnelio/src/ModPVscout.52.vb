' Handles the project's parts list in the main dialog: it records hand-made changes in the
' project's difference list, resets them, exports the list to a separator-delimited text file, and
' passes the chosen combination to the wiring view. Adding and resetting both rebuild the full
' list through GetBillOfMaterialFromDBAndSchreibeSieAuf and hand the result to the caller's
' p_func, so the GUI always shows the recalculated state. The export builds one header line and
' then one line per item from the same six configured column keys. Header and rows therefore have
' to handle every key alike. All of these methods read the shared g_projekt and
' g_SettingsApplication.
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Forms
Imports Galnelio.Translations
Imports Galnelio.Controls

Partial Public Module ModPVscout


#Region "Stückliste"

    ''' <summary>
    ''' Records one manual change. If the article is found, a row with p_Anzahl and the packaging
    ''' unit is added. If it is not found and the count is negative, a row for a bare article that
    ''' carries only the number is added. If it is not found and the count is zero or more, nothing
    ''' is stored, but the GUI is still refreshed and the status messages are still posted.
    ''' </summary>
    Private Sub g_dlgMain_FuegeArtiekelzuDifferenzStuecklisteundschreibesieaufdieGui(p_sender As Object, p_Artikelnummer As Object, p_ArtikelGruppe As Object, p_Anzahl As Decimal, p_func As Object, p_verpakungseinheit As Decimal)

        Dim olddata As Galnelio.Artikel.Artikel = Nothing
        Dim statusmessage As StatusMonitor.Message
        Dim statusobje As StatusMonitor.Objekt

        ' Returns Nothing when no article matches the number and group, which selects between the
        ' two add branches below.
        olddata = g_dlgMain_holeArtiklemitArtikelnummer(p_Artikelnummer, p_ArtikelGruppe)

        ' The list is created lazily because a reset leaves it as Nothing. Rows changed by hand go to the
        ' difference list, which the recalculated parts list leaves alone (Projekt.getGesamteStueckliste adds it).
        If g_projekt.DiffStueckListe Is Nothing Then
            g_projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
        End If

        If olddata IsNot Nothing Then
            g_projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_Anzahl, p_verpakungseinheit, olddata, -1))
        ElseIf p_Anzahl < 0 Then
            ' This bare article has only ArtNr set, so columns that read its other fields get
            ' whatever defaults the Artikel type has.
            Dim m As New Galnelio.Artikel.Artikel
            m.ArtNr = p_Artikelnummer
            g_projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_Anzahl, p_verpakungseinheit, m, -1))
        End If

        ' p_func is late-bound, so it must be a delegate that accepts the rebuilt BillOfMaterials.
        p_func.Invoke(GetBillOfMaterialFromDBAndSchreibeSieAuf(getProjektDruck(g_projekt, -1, -1, True), getAktuelleSprache(), c_AnzahlDatenbanken))

        statusmessage = StatusMonitor.Message.HINWEISE_STUECKLISTE
        statusobje = New StatusMonitor.Objekt(statusmessage, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS)
        ' Hint text 99 is posted first, and the HINWEISE_STUECKLISTE object built above is posted
        ' after it.
        StatusMonitor.EventHandling.setStatusMonitorSub(GlobaleFunktionen.callstack(), New StatusMonitor.Objekt(getHinweisText(99), StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
        StatusMonitor.EventHandling.setStatusMonitorSub(GlobaleFunktionen.callstack(), statusobje)

    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, nothing is written. Otherwise the chosen file is overwritten,
    ''' not appended to, in the system default encoding.
    ''' </summary>
    Private Sub g_dlgMain_StartStuecklistenExport(sender As Object)
        Dim sfd As SaveFileDialog
        Dim sliste As Galnelio.Stueckliste.BillOfMaterials
        Dim sw As IO.StreamWriter
        Dim liste As String
        Dim separator As String
        Dim i As Int32
        Dim zeile As Galnelio.Stueckliste.BillOfMaterialsItem

        sfd = New SaveFileDialog()
        sfd.Filter = getLangText("DATEITYP_CSV")
        sfd.Title = getLangTextById(11)
        sfd.FilterIndex = 0
        sfd.RestoreDirectory = True
        sfd.FileName = g_SettingsApplication.DateinameStueckliste

        If sfd.ShowDialog() = DialogResult.OK Then

            sw = New IO.StreamWriter(sfd.FileName, False, System.Text.Encoding.Default)

            ' If this returns Nothing, the file still gets written, containing only an empty line.
            sliste = GetBillOfMaterialFromDBAndSchreibeSieAuf(getProjektDruck(g_projekt, -1, -1, True), getAktuelleSprache(), c_AnzahlDatenbanken)

            liste = ""

            If sliste IsNot Nothing Then
                ' Positions are renumbered from 1 in list order, so three items get 1, 2 and 3,
                ' even though the POSITION column itself is never exported.
                For i = 1 To sliste.Count
                    sliste.Items(i - 1).Position = i
                Next

                separator = g_SettingsApplication.StandardTrennzeichenStueckliste
                ' The setting names the tab by word, so "TAB" and "TABULATOR" become a real tab
                ' character and any other value is used as written.
                If separator = "TAB" Or separator = "TABULATOR" Then
                    separator = vbTab
                End If
                ' A missing setting falls back to a semicolon. The earlier comparisons treat
                ' Nothing as an empty string, so they do not fail.
                If separator Is Nothing Then
                    separator = ";"
                End If

                erzeugeKopfZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte1, separator)
                erzeugeKopfZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte2, separator)
                erzeugeKopfZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte3, separator)
                erzeugeKopfZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte4, separator)
                erzeugeKopfZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte5, separator)
                erzeugeKopfZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte6, separator)
                liste = liste & Galnelio.Translations.C_NEWLINE

                For Each zeile In sliste.Items
                    erzeugeZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte1, separator, zeile)
                    erzeugeZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte2, separator, zeile)
                    erzeugeZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte3, separator, zeile)
                    erzeugeZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte4, separator, zeile)
                    erzeugeZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte5, separator, zeile)
                    erzeugeZeileStueckliste(liste, g_SettingsApplication.StuecklisteSpalte6, separator, zeile)
                    liste = liste & Galnelio.Translations.C_NEWLINE
                Next
            End If

            ' WriteLine adds one more line break after the newline that closes the last row.
            sw.WriteLine(liste)
            sw.Close()
        End If

        sfd.Dispose()

    End Sub

    Private Sub g_dlgMain_SetzeStuecklisteZurueck(sender As Object, e As Object, p_func As Object)
        ' Setting the list of changes to Nothing is enough to empty it, because the next add creates a new
        ' one.
        g_projekt.DiffStueckListe = Nothing

        p_func.Invoke(GetBillOfMaterialFromDBAndSchreibeSieAuf(getProjektDruck(g_projekt, -1, -1, True), getAktuelleSprache(), c_AnzahlDatenbanken))

        StatusMonitor.EventHandling.setStatusMonitorSub(GlobaleFunktionen.callstack(), New StatusMonitor.Objekt(getHinweisText(98), StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
    End Sub


    ''' <summary>
    ''' Appends the field for one column key to p_txt, which is passed ByRef and grows with each
    ''' call. An unknown key still appends an empty field, and the header writes a translated title
    ''' for that same key, so the columns stay aligned.
    ''' </summary>
    Public Sub erzeugeZeileStueckliste(ByRef p_txt As String, p_TextKex As String, p_sep As String, p_item As Galnelio.Stueckliste.BillOfMaterialsItem)
        Dim spaltenTitel As String
        Dim artikelnummer As String

        ' A missing unit is filled in on the article itself, so the default stays after the
        ' export: cables get METER_DREI_NKST and every other article gets STUECK.
        If p_item.artikel.Einheit Is Nothing Then
            If TypeOf p_item.artikel Is Galnelio.Artikel.Kabel Then
                p_item.artikel.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
            Else
                p_item.artikel.Einheit = Galnelio.Typ.Unit.STUECK
            End If
        End If

        spaltenTitel = p_TextKex

        If spaltenTitel = "BEZEICHNUNG" Then
            ' A description containing the marker text is replaced by the language text
            ' BEZEICHNUNG_ERSATZ. Any other description is cleaned with bereinigeText first.
            If p_item.artikel.getBeschreibung1().IndexOf("BEZEICHNUNG_MARKER") = -1 Then
                p_txt = sepFuegeAnStringAn(p_txt, bereinigeText(p_item.artikel.getBeschreibung1()), p_sep)
            Else
                p_txt = sepFuegeAnStringAn(p_txt, getLangText("BEZEICHNUNG_ERSATZ"), p_sep)
            End If

        ElseIf spaltenTitel = "POSITION" Then
            'Die Position wird nicht ausgegeben.

        ElseIf spaltenTitel = "REIHENFOLGE" Then
            p_txt = sepFuegeAnStringAn(p_txt, p_item.reihenfolge.ToString(), p_sep)

        ElseIf spaltenTitel = "ARTIKELNUMMER" Then
            artikelnummer = CStr(p_item.artikel.ArtNr)
            ' The article number is handled the same way, with its own marker and replacement
            ' text.
            If artikelnummer.IndexOf("ARTIKELNUMMER_MARKER") <> -1 Then
                p_txt = sepFuegeAnStringAn(p_txt, getLangText("ARTIKELNUMMER_ERSATZ"), p_sep)
            Else
                p_txt = sepFuegeAnStringAn(p_txt, artikelnummer, p_sep)
            End If

        ElseIf spaltenTitel = "HERSTELLER" Then
            p_txt = sepFuegeAnStringAn(p_txt, getHerstellerName(p_item.artikel.Hersteller), p_sep)

        ElseIf spaltenTitel = "ANZAHL_STK" Then
            ' The quantity written is AnzahlMitVerlust, not the plain count.
            p_txt = sepFuegeAnStringAn(p_txt, maskiereWert(p_item.AnzahlMitVerlust.ToString()), p_sep)

        ElseIf spaltenTitel = "BESCHREIBUNG" Then
            p_txt = sepFuegeAnStringAn(p_txt, maskiereWert(p_item.BezeichnungOhneHersteller), p_sep)

        ElseIf spaltenTitel = "EINHEIT" Then
            p_txt = sepFuegeAnStringAn(p_txt, p_item.artikel.Einheit.ToString(), p_sep)

        Else
            p_txt = sepFuegeAnStringAn(p_txt, "", p_sep)

        End If

    End Sub

    ''' <summary>
    ''' Must skip exactly the keys the row writer skips. Otherwise the header would have more
    ''' columns than the rows.
    ''' </summary>
    Private Sub erzeugeKopfZeileStueckliste(ByRef p_txt As String, p_textKey As Object, p_sep As Object)
        Dim spaltenTitel As String

        If p_textKey = "POSITION" Then
            Exit Sub
        End If

        ' Every key except POSITION, including ones the row writer does not know, becomes a
        ' translated title.
        spaltenTitel = getLangText(p_textKey)

        p_txt = sepFuegeAnStringAn(p_txt, spaltenTitel, p_sep)

    End Sub

    Private Sub frmMain_schreibeKombinationAufVerkabelungsGui(sender As Object, func As Object)
        Dim data As Galnelio.Auslegung.Kombination.Data

        Try

            ' Only the chosen combination (the one the strings on the roof and the cabling belong
            ' to) is passed on. In every other case Nothing is passed, so the wiring view receives
            ' an empty value.
            If g_projekt.defaultKombination IsNot Nothing Then
                ' If Kombinationen is empty, this index throws. The Catch below swallows the
                ' exception, and the wiring view is not called at all.
                If g_projekt.Kombinationen(0) IsNot Nothing Then
                    data = g_projekt.defaultKombination
                    ' func must be a UserVerkabelung.schreibeWerte delegate; anything else fails
                    ' the cast and ends up in the empty Catch.
                    CType(func, GUI.Auslegung.UserVerkabelung.schreibeWerte).Invoke(data)
                    Exit Sub
                End If
            End If

            data = Nothing
            CType(func, GUI.Auslegung.UserVerkabelung.schreibeWerte).Invoke(data)

        Catch ex As Exception
        End Try

    End Sub
#End Region

End Module
