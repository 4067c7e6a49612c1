' Collects the data that fills a report template, and the path of that template. The module
' constructor builds a German and an English template path once, and getVorlagenpath picks one of
' them by the current UI culture. getRPFTables and getRPFVariables are the two entry points: the
' first builds four DataTables under text keys, the second merges several Hashtables of named
' values through HashCombinebleb.combinaHashtables. Most builders read the shared project
' g_projekt at call time, so each call reflects the project as it is then. Several section
' builders return Nothing or an empty table when the project part they need is missing.
Imports Microsoft.VisualBasic.ControlChars
Imports Galnelio.Druck

Namespace Galnelio.Druck
Module ModReportPrinting

    ''' <summary>
    ''' Declared without a type, so these four fields hold Object. Sub New sets all of them, and
    ''' afterwards only m_Vorlagenpath can change, through setVorlagenpath.
    ''' </summary>
    Private m_VorlagenFilename
    Private m_VorlagenFilename_en
    Private m_Vorlagenpath
    Private m_Vorlagenpath_en


    ''' <summary>
    ''' A Sub New in a Module is a shared constructor, so it runs once, before the first use of any
    ''' member of this module. Each path is the result of
    ''' getPfadAnwenderDatenInklDirectorySeparatorChar(False) joined directly to the file name; no
    ''' separator is inserted here.
    ''' </summary>
    Sub New()
        m_VorlagenFilename = "Druck.Templates.DEFAULT_FILENAME.Value"
        m_VorlagenFilename_en = "Druck.Templates.DEFAULT_FILENAME.ENGLISH"
        m_Vorlagenpath = getPfadAnwenderDatenInklDirectorySeparatorChar(False) & m_VorlagenFilename
        m_Vorlagenpath_en = getPfadAnwenderDatenInklDirectorySeparatorChar(False) & m_VorlagenFilename_en
    End Sub


    ''' <summary> 
    '''  Setzt den Pfad, von dem die Vorlagen für den Report geladen werden. 
    ''' </summary> 
    ''' <param name="p_Path">Der Pfad, von dem die Vorlagen geladen werden.</param> 
    Public Sub setVorlagenpath(ByVal p_Path)
        ' Only the German path is replaced. The English path and both file names keep their
        ' constructor values, so getVorlagenpath under an English culture does not return this
        ' value.
        m_Vorlagenpath = p_Path
    End Sub

    ''' <summary> 
    '''  Gibt den Pfad zurück, von dem die Vorlagen für den Report geladen werden. 
    ''' </summary> 
    ''' <returns>Der Pfad, von dem die Vorlagen geladen werden.</returns> 
    Public Function getVorlagenpath_de() As String
        Return m_Vorlagenpath
    End Function

    ''' <summary> 
    '''  Gibt den Pfad zurück, von dem die Vorlagen für den Report geladen werden. 
    ''' </summary> 
    ''' <returns>Der Pfad, von dem die Vorlagen geladen werden.</returns> 
    Public Function getVorlagenpath_en() As String
        Return m_Vorlagenpath_en
    End Function
    ''' <summary> 
    '''  Gibt den Pfad zurück, von dem die Vorlagen für den Report geladen werden. 
    ''' </summary> 
    ''' <returns>Der Pfad, von dem die Vorlagen geladen werden.</returns> 
    Public Function getVorlagenpath() As String
        ' Only the two-letter language code is compared, so en-US and en-GB both give the English
        ' path. Every other language, German included, falls through to the German path.
        If System.Windows.Forms.Application.CurrentCulture.TwoLetterISOLanguageName = "en" Then
            Return getVorlagenpath_en()
        Else
            Return getVorlagenpath_de()
        End If
    End Function


    Public Function getVorlagenFilename() As String
        Return m_VorlagenFilename
    End Function

    Public Function getVorlagenFilename_en() As String
        Return m_VorlagenFilename_en
    End Function

    ''' <summary>
    ''' Each call builds the four tables anew from the current project, so a caller gets fresh
    ''' tables rather than cached ones.
    ''' </summary>
    Public Function getRPFTables() As Hashtable
        Dim hashT As New Hashtable
        hashT("Druck.Tabelle.Dach.Standard.Name") = getRPFTables_Dach()
        hashT("Druck.Tabelle.Dach_Elektrisch.Standard.Name") = getRPFTables_Dach_Elektisch()
        hashT("Druck.Tabelle.Stueckliste.Standard.Name") = getRPFTables_Stueckliste()
        hashT("Druck.Gliederung.Einzelpositionen.Item.Name") = getRPFTables_Einzepositionen()
        Return hashT
    End Function

    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1806:DoNotIgnoreMethodResults")>
    Public Function getRPFTables_Einzepositionen() As DataTable
        If True Then
            Dim tbl As New DataTable()
            tbl.Columns.AddRange(New Data.DataColumn() {New DataColumn("Druck.Tabelle.DataColumn.Postion", Type.GetType("System.Int32")),
                                                 New DataColumn("Druck.Tabelle.DataColumn.Bezeichnung", Type.GetType("System.String")),
                                                 New DataColumn("Druck.Tabelle.DataColumn.Menge", Type.GetType("System.String"))})
            Dim position As Integer = 1

            ' Each extra line is a list whose item 0 is the text and item 1 is an amount string.
            ' The list needs at least two items, and CDbl throws when item 1 cannot be converted
            ' to a number.
            For Each pair As KeyValuePair(Of Integer, System.Collections.Generic.List(Of String)) In g_projekt.Preiskalkulation_ExtraZeilen
                ' A line is printed when it has text or a nonzero amount. Because OrElse stops
                ' once the text is non-empty, the amount is not converted in this check, but
                ' Rows.Add below converts it anyway.
                If pair.Value(0) <> "" OrElse CDbl(pair.Value(1)) <> CDbl(0) Then
                    tbl.Rows.Add(position, pair.Value(0), CDbl(pair.Value(1)).ToString("") & " " & Galnelio.Sprache.Sprache.getText("Druck.Sonstiges.EUR_DIN.Value"))
                    ' The position advances only for rows that are added, so skipped lines leave
                    ' no gaps. With the lines ("", "0") and ("Montage", "150"), only the second is
                    ' added, and it gets position 1.
                    position += 1
                End If
            Next

            Return tbl
        End If
    End Function

    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1806:DoNotIgnoreMethodResults")>
    Public Function getRPFTables_Dach() As DataTable
        If True Then
            Dim tbl As New DataTable()
            tbl.Columns.AddRange(New Data.DataColumn() {New DataColumn("Druck.Tabelle.DataColumn.Seite", Type.GetType("System.String")),
                                                 New DataColumn("Druck.Tabelle.DataColumn.OriginalSeite", Type.GetType("System.String")),
                                                 New DataColumn("Druck.Tabelle.DataColumn.AnzModule", Type.GetType("System.String")),
                                                 New DataColumn("Druck.Tabelle.DataColumn.ModulBezeichnung", Type.GetType("System.String"))})
            ' One row is added for each entry in the roof list from ModPVscout, and the table is
            ' empty when that list is empty.
            For Each SeiteDach In ModPVscout.getDachInfoListe()
                ' The four values fill the four columns in declaration order. The efficiency is
                ' scaled to percent and rounded to two places, so an ETA_STC_absolut of 0.21347 is
                ' passed as 21.35 into the localized format text.
                tbl.Rows.Add(SeiteDach.Dachname, CStr(SeiteDach.AnzahlModule) & Galnelio.Sprache.Sprache.getText("Druck.Params.Elektrisch.Modul_Je_String.Value"), SeiteDach.IPVModul.Hersteller & " " & SeiteDach.IPVModul.Typ,
                             String.Format(Galnelio.Sprache.Sprache.getText("Druck.Tabelle.Dach.Standard.Text"), SeiteDach.IPVModul.Pmpp_W, System.Math.Round(SeiteDach.IPVModul.ETA_STC_absolut * 100, 2), SeiteDach.IPVModul.Umpp_V, SeiteDach.IPVModul.Impp_A, SeiteDach.IPVModul.Laenge_mm, SeiteDach.IPVModul.Breite_mm))
            Next

            Return tbl

        End If
    End Function

    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1806:DoNotIgnoreMethodResults")>
    Public Function getRPFTables_Dach_Elektisch() As DataTable
        Dim tbl As New DataTable()
        tbl.Columns.AddRange(New Data.DataColumn() {New DataColumn("Druck.Tabelle.DataColumn.Wechselrichter", Type.GetType("System.String")),
                                             New DataColumn("Druck.Tabelle.Dach_Elektrisch.Standard.Text1.Value", Type.GetType("System.String"))})

        ' If Kombination is Nothing or has no combinations, the table is returned with its two
        ' columns and no rows.
        If Not CType(g_projekt, Projekt).Kombination Is Nothing Then
            If CType(CType(g_projekt, Projekt).Kombination, Auslegung.Kombination.DataList).getKombinationen.Count > 0 Then
                Dim kombinationen As System.Collections.Generic.List(Of Auslegung.Kombination.Data) = CType(CType(g_projekt, Projekt).Kombination, Auslegung.Kombination.DataList).getKombinationen
                ' One row is produced for each Verschaltung of each combination, so an inverter
                ' used in several circuits appears once per circuit.
                For Each kombination As Auslegung.Kombination.Data In kombinationen
                    Dim verschaltungen As System.Collections.Generic.List(Of Auslegung.Verschaltung) = kombination.getVerschaltungen(False)
                    For Each verschaltung As Auslegung.Verschaltung In verschaltungen
                        ' Power values are divided by 1000 before formatting, so a PdcNenn_W of
                        ' 5000 is shown as 5, and EtaEuro_Absolute is multiplied by 100 without
                        ' rounding. The inverter is cast to Artikel for the description and to
                        ' IWechselrichter for the electrical values.
                        tbl.Rows.Add(verschaltung.Wechselrichter.Hersteller & " " & CType(verschaltung.Wechselrichter, Artikel.Artikel).getBeschreibung1,
                                     String.Format(Galnelio.Sprache.Sprache.getText("Druck.Tabelle.Dach_Elektrisch.Standard.Text1"),
                                                   CType(verschaltung.Wechselrichter, [Interface].Elektrik.IWechselrichter).PdcNenn_W / 1000,
                                                   CType(verschaltung.Wechselrichter, [Interface].Elektrik.IWechselrichter).PacNenn_VA / 1000,
                                                   CType(verschaltung.Wechselrichter, [Interface].Elektrik.IWechselrichter).getAnzahlAnschlussklemmen,
                                                   CType(verschaltung.Wechselrichter, [Interface].Elektrik.IWechselrichter).EtaEuro_Absolute * 100))
                    Next
                Next
            End If
        End If

        Return tbl
    End Function

    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1806:DoNotIgnoreMethodResults")>
    Public Function getRPFTables_Stueckliste() As DataTable
        ' When there is no order bill of materials, or it has no Items, the function returns a new
        ' DataTable without any columns, not the seven-column layout below.
        If Not CType(g_projekt, Projekt).getStuecklisteBestellung Is Nothing Then
            If Not CType(CType(g_projekt, Projekt).getStuecklisteBestellung, Stueckliste.BillOfMaterials).Items Is Nothing Then
                Dim tbl As New DataTable()
                Dim preis As Double
                Dim einheit As String
                Dim artikelnummer As String
                Dim position As Integer = 1

                tbl.Columns.AddRange(New Data.DataColumn() {
                                     New DataColumn("Druck.Tabelle.DataColumn.Postion", Type.GetType("System.Int32")),
                                     New DataColumn("Druck.Tabelle.DataColumn.Artikel_Nummer", Type.GetType("System.String")),
                                     New DataColumn("Druck.Tabelle.DataColumn.Hersteller", Type.GetType("System.String")),
                                     New DataColumn("Druck.Tabelle.DataColumn.Bezeichnung", Type.GetType("System.String")),
                                     New DataColumn("Druck.Tabelle.DataColumn.Menge", Type.GetType("System.Decimal")),
                                     New DataColumn("Druck.Tabelle.DataColumn.Einheit", Type.GetType("System.String")),
                                     New DataColumn("Druck.Tabelle.DataColumn.Gesamtpreis", Type.GetType("System.String"))})

                For Each position2 As Stueckliste.BillOfMaterialsItem In CType(CType(g_projekt, Projekt).getStuecklisteBestellung, Stueckliste.BillOfMaterials).Items
                    ' This localized text is the unit used when the article has no Einheit;
                    ' otherwise the unit's short text replaces it.
                    einheit = Galnelio.Sprache.Sprache.getText("Druck.Params.Elektrisch.Modul_Je_String.Value")
                    artikelnummer = sollArtikelNummerAnzgezeigtWerden(position2.Artikel.Artikelnummer)

                    If Not position2.Artikel.Einheit Is Nothing Then
                        einheit = CType(position2.Artikel.Einheit, Typ.Unit).toString_KurzText
                    End If

                    preis = Convert.ToDouble(position2.Artikel.Preis)

                    ' The surcharge is applied only when Projektdaten exists and Zuschlag is
                    ' positive. A price of 200 with a Zuschlag of 10 becomes 200 * 110 / 100 =
                    ' 220; any zero or negative Zuschlag leaves the price unchanged.
                    If Not CType(g_projekt, Projekt).Projektdaten Is Nothing Then
                        If CType(g_projekt, Projekt).Projektdaten.Zuschlag > 0 Then
                            preis = Convert.ToDouble(position2.Artikel.Preis) * ((100 + CDbl(CType(g_projekt, Projekt).Projektdaten.Zuschlag)) / 100)
                        Else
                            preis = Convert.ToDouble(position2.Artikel.Preis)
                        End If
                    Else
                        preis = Convert.ToDouble(position2.Artikel.Preis)
                    End If

                    ' Multiplying by the quantity after the surcharge turns the unit price into
                    ' the line total: the 220 above with an Anzahl of 3 gives 660.
                    preis *= Convert.ToDouble(position2.Anzahl)

                    ' The Menge column is typed Decimal, so the quantity is converted with CDec.
                    ' The total price is stored as text with the currency suffix, not as a number.
                    tbl.Rows.Add(position, artikelnummer, position2.Artikel.Hersteller, position2.Artikel.getBeschreibung1, CDec(position2.Anzahl), einheit, preis.ToString("") & " " & Galnelio.Sprache.Sprache.getText("Druck.Sonstiges.EUR_DIN.Value"))

                    position += 1
                Next

                Return tbl
            End If
        End If

        Return New DataTable()
    End Function

    ''' <summary> 
    '''  Ermittelt sämtliche zusätzlich anzuzeigende Variablen.
    ''' </summary> 
    ''' <returns>Alle Variablen, die zusätzlich angezeigt werden können.</returns> 
    Public Function getRPFVariables() As Hashtable
        Dim hashT As Hashtable

        hashT = New Hashtable
        ' Each section's table is passed as the first argument and the result so far as the
        ' second, and the merged result is fed into the next call. The sections are merged in the
        ' order user data, customer, project, location, prices, user summary, offer text. Sections
        ' that return Nothing are passed in as well.
        hashT = HashCombinebleb.combinaHashtables(getRPFVariables_Anwenderdaten(), hashT)
        hashT = HashCombinebleb.combinaHashtables(getRPFVariables_Kundendaten(), hashT)
        hashT = HashCombinebleb.combinaHashtables(getRPFVariables_Projektdaten(), hashT)
        hashT = HashCombinebleb.combinaHashtables(getRPFVariables_Standort(), hashT)
        hashT = HashCombinebleb.combinaHashtables(getRPFVariables_Preise(), hashT)
        hashT = HashCombinebleb.combinaHashtables(getRPFVariables_AnwenderdatenZusammenfassung(), hashT)
        hashT = HashCombinebleb.combinaHashtables(getRPFVariables_Angebotstext(), hashT)

        Return hashT
    End Function

    Public Function getRPFVariables_Preise()
        Dim hashT As Hashtable

        hashT = New Hashtable
        ' Every price is turned into text here, with the localized currency suffix appended, so
        ' callers get display strings rather than numbers.
        hashT("Druck.Params.Preis.Gesamt.Value") = CType(g_projekt, Projekt).calcStuecklisteGesamtpreis(-1, -1, False).ToString("") & " " & Galnelio.Sprache.Sprache.getText("Druck.Sonstiges.EUR_DIN.Value")
        hashT("Druck.Params.Preis.Netto.Value") = getZusatzzeilenSummeMitAnlagenpreis(False, False).ToString("") & " " & Galnelio.Sprache.Sprache.getText("Druck.Sonstiges.EUR_DIN.Value")
        ' The VAT rate is added to 1, so it is used as a fraction: a rate of 0.19 and a net sum of
        ' 1000 give 1190. The net sum is computed again here rather than reused from the line
        ' above.
        hashT("Druck.Params.Preis.Brutto1.Value") = ((1 + getMehrwertsteuersatz()) * getZusatzzeilenSummeMitAnlagenpreis(False, False)).ToString("") & " " & Galnelio.Sprache.Sprache.getText("Druck.Sonstiges.EUR_DIN.Value")
        ' The specific price is computed from the same net sum and gets the per-kilowatt-peak
        ' suffix instead of the plain currency suffix.
        hashT("Druck.Params.Preis.Spez.Value") = calcSpezifischerPreis(getZusatzzeilenSummeMitAnlagenpreis(False, False)).ToString("") & " " & Galnelio.Sprache.Sprache.getText("Druck.Sonstiges.EUR_PER_KW_PEAK.Value")
        Return hashT
    End Function

    Public Function getRPFVariables_Standort() As Object
        Dim hashT As Hashtable
        Dim kontinent As String, land As String, region As String, ort As String

        ' Both the project location and the global location list must exist; otherwise Nothing is
        ' returned and no location keys are produced.
        If Not CType(g_projekt, Projekt).Standort Is Nothing Then
            If Not g_StandortListe Is Nothing Then
                hashT = New Hashtable
                ' Each lookup receives the whole ID chain down to its own level, converted with
                ' CInt. Region, for example, needs continent, country and region IDs, since a
                ' lower-level ID is resolved within its parents.
                kontinent = g_StandortListe.getKontinentFromID(CInt(CType(g_projekt, Projekt).Standort.IDKontinent))
                land = g_StandortListe.getLandFromID(CInt(CType(g_projekt, Projekt).Standort.IDKontinent), CInt(CType(g_projekt, Projekt).Standort.IDLand))
                region = g_StandortListe.getRegionFromID(CInt(CType(g_projekt, Projekt).Standort.IDKontinent), CInt(CType(g_projekt, Projekt).Standort.IDLand), CInt(CType(g_projekt, Projekt).Standort.IDRegion))
                ort = g_StandortListe.getOrtFromID(CInt(CType(g_projekt, Projekt).Standort.IDKontinent), CInt(CType(g_projekt, Projekt).Standort.IDLand), CInt(CType(g_projekt, Projekt).Standort.IDRegion), CInt(CType(g_projekt, Projekt).Standort.IDOrt))
                hashT("Druck.Params.Standort.Kontinent.Value") = kontinent
                hashT("Druck.Params.Standort.Land.Value") = land
                hashT("Druck.Params.Standort.Region.Value") = region
                hashT("Druck.Params.Standort.Ort.Value") = ort
                Return hashT
            End If
        End If

        Return Nothing
    End Function


    Public Function getRPFVariables_Kundendaten()
        Dim hashT As Hashtable

        ' When Kundendaten is missing, Nothing is returned instead of an empty table, and that
        ' Nothing is what getRPFVariables passes on.
        If Not CType(g_projekt, Projekt).Kundendaten Is Nothing Then
            hashT = New Hashtable
            hashT("Druck.Params.Kundendaten.Kunde.Value") = CType(g_projekt, Projekt).Kundendaten.getAngebotsAnredeName
            hashT("Druck.Params.Kundendaten.Name.Value") = CType(g_projekt, Projekt).Kundendaten.getNameKomplett
            hashT("Druck.Params.Kundendaten.Ort.Value") = CType(g_projekt, Projekt).Kundendaten.Ort
            hashT("Druck.Params.Kundendaten.Postleitzahl.Value") = CType(g_projekt, Projekt).Kundendaten.Postleitzahl
            hashT("Druck.Params.Kundendaten.Strasse.Value") = CType(g_projekt, Projekt).Kundendaten.Strasse
            hashT("Druck.Params.Kundendaten.Telefon.Value") = CType(g_projekt, Projekt).Kundendaten.Telefon
            Return hashT
        End If
        Return Nothing

    End Function

    Public Function getRPFVariables_Projektdaten()
        Dim hashT As Hashtable
        ' Same pattern as for the customer: without Projektdaten no project keys exist and Nothing
        ' is returned.
        If Not CType(g_projekt, Projekt).Projektdaten Is Nothing Then
            hashT = New Hashtable
            hashT("Druck.Params.Projektdaten.Ort.Value") = CType(g_projekt, Projekt).Projektdaten.Ort
            hashT("Druck.Params.Projektdaten.Postleitzahl.Value") = CType(g_projekt, Projekt).Projektdaten.Postleitzahl
            hashT("Druck.Params.Projektdaten.Projekt.Value") = CType(g_projekt, Projekt).Projektdaten.Projektname
            hashT("Druck.Params.Projektdaten.Strasse.Value") = CType(g_projekt, Projekt).Projektdaten.Strasse
            hashT("Druck.Params.Projektdaten.Telefon.Value") = CType(g_projekt, Projekt).Projektdaten.Telefon
            Return hashT
        End If
        Return Nothing

    End Function

    Public Function getRPFVariables_Anwenderdaten()
        Dim hashT As Hashtable
        ' All seven user fields are copied as they stand; a missing Anwenderdaten yields Nothing.
        If Not CType(g_projekt, Projekt).Anwenderdaten Is Nothing Then
            hashT = New Hashtable
            hashT("Druck.Params.Anwenderdaten.Ansprechpartner.Value") = CType(g_projekt, Projekt).Anwenderdaten.Ansprechpartner
            hashT("Druck.Params.Anwenderdaten.Email.Value") = CType(g_projekt, Projekt).Anwenderdaten.Email
            hashT("Druck.Params.Anwenderdaten.Firma.Value") = CType(g_projekt, Projekt).Anwenderdaten.Firmenname
            hashT("Druck.Params.Anwenderdaten.Land.Value") = CType(g_projekt, Projekt).Anwenderdaten.Land
            hashT("Druck.Params.Anwenderdaten.Ort.Value") = CType(g_projekt, Projekt).Anwenderdaten.Ort
            hashT("Druck.Params.Anwenderdaten.Postleitzahl.Value") = CType(g_projekt, Projekt).Anwenderdaten.Postleitzahl
            hashT("Druck.Params.Anwenderdaten.Telefon.Value") = CType(g_projekt, Projekt).Anwenderdaten.Telefon

            Return hashT
        End If
        Return Nothing

    End Function

    Public Function getRPFVariables_AnwenderdatenZusammenfassung()
        Dim hashT As Hashtable
        If CType(g_projekt, Projekt).Anwenderdaten Is Nothing Then
            Return Nothing
        Else
            hashT = New Hashtable
            ' The four fields are joined with carriage-return characters only, giving a four-line
            ' block such as company, postcode, town, country; empty fields still leave their
            ' separators.
            hashT("Druck.Params.AnwenderdatenZusammenfassung.Value") = CType(g_projekt, Projekt).Anwenderdaten.Firmenname & Chr(13) &
                      CType(g_projekt, Projekt).Anwenderdaten.Postleitzahl & Chr(13) &
                      CType(g_projekt, Projekt).Anwenderdaten.Ort & Chr(13) &
                      CType(g_projekt, Projekt).Anwenderdaten.Land
            Return hashT
        End If

    End Function

    Public Function getRPFVariables_Angebotstext()
        Dim hashT As Hashtable

        ' The check is on the project's Anwenderdaten, but the text itself comes from
        ' ModPVscout.getAnwenderdaten().
        If Not CType(g_projekt, Projekt).Anwenderdaten Is Nothing Then
            hashT = New Hashtable
            ' If that second source is Nothing, an empty Hashtable is returned rather than
            ' Nothing, so the offer-text key is simply absent.
            If Not ModPVscout.getAnwenderdaten() Is Nothing Then
                hashT("Druck.Params.Angebotstext.Value") = CType(ModPVscout.getAnwenderdaten(), Kontakt.Anwenderdaten).Angebotstext
            End If
            Return hashT
        End If
        Return Nothing
    End Function

End Module
End Namespace
