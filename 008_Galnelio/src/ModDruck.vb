' Collects the print sections a project has selected into one PrintEngine and sends them to a
' printer, a print preview or a PDF built from rendered images. drucken tests each selection flag
' of the Projekt in a fixed order, builds the matching PrintRange objects (directly or through the
' private create helpers) and hands them to addPrintRage in that order, then starts printing or
' PDF output. drucken_Schnellauslegung does the same for a single quick-design range. The
' black-and-white flag and the single-column diagram flag are module state, copied from the
' application settings at the start of each print run and read later by the helpers. The
' istDruck...Moeglich functions and checkDach decide from the roof list and its frame systems
' whether roof-related pages can be produced, and getDefaultPrinter supplies the printer name
' passed to the engine.
Imports Galnelio.Auslegung
Imports Galnelio.Druck
Imports Galnelio.Sprache

Module ModDruck

    ''' <summary>
    ''' Black-and-white switch handed to every range that takes one; when g_SettingsApplication is
    ''' Nothing it keeps the value from the last run that found settings, or False from the module
    ''' constructor.
    ''' </summary>
    Private m_AusdruckSW As Boolean

    ''' <summary>
    ''' Single-column flag for storage diagrams; only createPrintRangeAkkuDiagramm reads it, after a
    ''' print run has copied it from the settings.
    ''' </summary>
    Private m_SpeicherDiagrammEinspaltig As Boolean

    ''' <summary>
    ''' Module constructor, run once before the module is first used, so both flags are False until
    ''' a print run finds settings.
    ''' </summary>
    Sub New()
        m_AusdruckSW = False
        m_SpeicherDiagrammEinspaltig = False
    End Sub

    ''' <summary>
    ''' Public access to the black-and-white flag; a value set from outside lasts only until the
    ''' next print run finds settings and overwrites it.
    ''' </summary>
    Public Property AusdruckSW() As Boolean
        Get
            Return m_AusdruckSW
        End Get
        Set(ByVal value As Boolean)
            m_AusdruckSW = value
        End Set
    End Property

    ''' <summary>
    ''' Stellt die ausgewählten Druckbereiche des Projekts zusammen und startet den Druck bzw. die PDF-Ausgabe.
    ''' </summary>
    ''' <param name="p_Project"></param>
    ''' <param name="p_NurStuecklisteDrucken"></param>
    ''' <remarks></remarks>
    Public Sub drucken(ByVal p_Project As Object, ByVal p_Preview As Boolean, _
                       ByVal p_PrintToImgeToPDF As Boolean, ByVal p_PrintToImgeToPDF_Manuell As Boolean, _
                       ByVal p_NurStuecklisteDrucken As Boolean)
        ' Every exception from building or printing is caught at the end and only written to the
        ' console, so one failing section ends the whole run without any pages and without a
        ' message to the user.
        Try
            ' The wait cursor covers the building of all ranges and is set back to the arrow only
            ' once they are all built, just before printing starts.
            Cursor.Current = Cursors.WaitCursor

            'Zuvor Druckdatum setzen!
            CType(p_Project, Projekt).Projektdaten.DatumDruck = Now

            ' The engine gets the full-feature flag from the two licence checks (Or on Booleans
            ' evaluates both calls), the same text lookup as both of its translation delegates,
            ' the project, and the shared dictAnzahlen table that the repeat loops further down
            ' also read.
            Dim pPE As New Galnelio.PrintEngine(ModMelvaToLizenz.isVollVersion() Or ModMelvaToLizenz.isGestellversionVersion(), AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, CType(p_Project, Projekt), Galnelio.PrintEngine.dictAnzahlen)

            ' Settings are copied into the module flags here, before any helper that reads
            ' AusdruckSW or m_SpeicherDiagrammEinspaltig is called.
            If g_SettingsApplication IsNot Nothing Then
                AusdruckSW = CType(g_SettingsApplication, Galnelio.Settings).PrintSchwarzWeiß
                m_SpeicherDiagrammEinspaltig = CType(g_SettingsApplication, Galnelio.Settings).SpeicherDiagrammEinspaltig
            End If

            '-------------------------------------------------------------------------------
            '  Auslegung
            '-------------------------------------------------------------------------------
            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung) Then
                ' The summary helper returns an array with one range, or Nothing only when the
                ' project is Nothing.
                pPE.addPrintRage(createPrintRangeZusammenfassung(p_Project))
            End If

            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo) Then

                ' AndAlso stops at the first failing test, so the casts and getKombinationen()
                ' calls further along run only when the Kombination list exists, is not empty and
                ' its first entry is set; only that first Kombination is printed.
                If CType(p_Project, Projekt).Kombination IsNot Nothing AndAlso CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen() IsNot Nothing AndAlso CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen().Count > 0 AndAlso CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0) IsNot Nothing AndAlso CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0) IsNot Nothing Then
                    ' gruppieren runs on the first Kombination before its Verschaltungen and
                    ' m_listVerschaltungenWieOft are read, so the layout range is built from the
                    ' state left by that call.
                    CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).gruppieren()
                    pPE.addPrintRage(New Galnelio.PVscout.PrintRangeAuslegung(CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).getVerschaltungen(False), CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).m_listVerschaltungenWieOft, True, False))
                End If

            End If

            ' String-wiring drawing, one range per roof from getDaecher and only when a
            ' Kombination exists: of the thirteen flags after AusdruckSW only the ninth is True,
            ' the very slot the general roof-drawing section below always passes as False, so both
            ' sections give different pages for the same roof.
            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung) Then
                If CType(p_Project, Projekt).Kombination IsNot Nothing Then
                    For Each myDach As Galnelio.Dachzeichnung.Data.Dachzeichnung In ModPVscout.getDaecher()
                        pPE.addPrintRage(New Galnelio.PVscout.PrintRangeDachzeichnung(myDach, AusdruckSW, False, False, False, False, False, False, False, False, True, False, False, False, False))
                    Next
                End If
            End If

            ' DC circuit plans: one PrintRangeDCPlan for each distinct Verschaltung of the first
            ' Kombination, carrying how often that Verschaltung occurs.
            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan) Then

                ' Mehrfach vorkommende Verschaltungen werden nur einmal mit ihrer Anzahl ausgedruckt.
                Dim sum As Integer = 0
                ' sum counts how many further copies of an already printed Verschaltung are still
                ' to be skipped; this grouping relies on the copies of a repeated Verschaltung
                ' following one another in getVerschaltungen(True).
                If CType(p_Project, Projekt).Kombination IsNot Nothing AndAlso CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0) IsNot Nothing AndAlso CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0) IsNot Nothing Then
                    ' Trace with counts 3, 3, 3, 1: the first entry prints with anzahl 3 and sets
                    ' sum to 2, the next two fall into the Else branch (sum 1, then 0) and are
                    ' skipped, and the fourth prints with anzahl 1 and leaves sum at 0.
                    For Each mKombi As Verschaltung In CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).getVerschaltungen(True)
                        Dim anzahl As Integer
                        Dim index As Integer
                        ' Nothing entries are passed over without touching sum.
                        If mKombi Is Nothing Then Continue For

                        ' The occurrence count is found by the position of mKombi in
                        ' getVerschaltungen(False), so m_listVerschaltungenWieOft is indexed in
                        ' that list's order, not in the order being iterated.
                        index = CType(CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombination(0), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False).IndexOf(mKombi)

                        ' A count above 1 starts a new group only when no skipping is pending; a
                        ' count of exactly 1 always prints and clears sum.
                        If sum = 0 AndAlso CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).m_listVerschaltungenWieOft(index) > 1 Then
                            anzahl = CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).m_listVerschaltungenWieOft(index)
                            sum = anzahl - 1
                        ElseIf CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).m_listVerschaltungenWieOft(index) = 1 Then
                            anzahl = 1
                            sum = 0
                        Else
                            ' Every other case, a further copy inside the current group, only
                            ' counts sum down and adds no page.
                            sum = sum - 1
                            Continue For
                        End If

                        ' anzahl has always been set by one of the two branches above on this
                        ' path, so each printed plan carries its own group size.
                        pPE.addPrintRage(New Galnelio.PVscout.PrintRangeDCPlan(mKombi, True, CType(p_Project, Projekt), index, anzahl))
                    Next
                End If

            End If

            ' AC connection plan: a single range for the whole project, added only when
            ' ACAnschlussplan is set.
            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan) Then
                If p_Project IsNot Nothing Then
                    If CType(p_Project, Projekt).ACAnschlussplan IsNot Nothing Then
                        pPE.addPrintRage(New Galnelio.PVscout.PrintRangeACPlan(True, CType(p_Project, Projekt)))
                    End If
                End If
            End If


            '-------------------------------------------------------------------------------
            '  Dachzeichnung
            '-------------------------------------------------------------------------------
            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussenabmessungen) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungKettenmass) _
                 OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeObrotorAbheben) Then

                'Im Dachzeichnung drucken müssen alle Dächer ausgedruckt werden
                If checkDach(p_Project) = True Then
                    ' The roof block opens only when one of its nine selections is set and
                    ' checkDach, which reads the roof list of ModPVscout.g_projekt rather than
                    ' p_Project, returns True; ALUGrid, FixZ, ZenlalioInfo or Abheben alone do not
                    ' open it. Each roof then gets one range, with BemassungInnen passed before
                    ' BemassungAussen in the constructor's order.
                    For Each mDach As Galnelio.Dachzeichnung.Data.Dachzeichnung In ModPVscout.getDaecher()

                        ' `istDruckAlugridMoeglich`, `istDruckFixZMoeglich` and
                        ' `istDruckZenlalioMoeglich` return `False` unconditionally, so those three
                        ' flags are always `False` whatever the selection. The last flag needs a
                        ' flat roof with a ballasted frame, plus at least one of three selections.
                        pPE.addPrintRage(New Galnelio.PVscout.PrintRangeDachzeichnung(mDach, _
                                         AusdruckSW, _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussenabmessungen), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungKettenmass), _
                                         False, _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungALUGrid) AndAlso istDruckAlugridMoeglich(p_Project), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungFixZ) AndAlso istDruckFixZMoeglich(p_Project), _
                                         CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungZenlalioInfo) AndAlso istDruckZenlalioMoeglich(p_Project), _
                                         istDruckBallastabhebenMoeglich(p_Project) AndAlso _
                                            (CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeObrotorAbheben) _
                                            OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungZenlalioInfo) _
                                            OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAbheben))))

                    Next mDach
                End If

            End If

            '-------------------------------------------------------------------------------
            '  Stückliste
            '-------------------------------------------------------------------------------

            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste) Then
                ' Material list without prices; the with-prices selection below adds a second,
                ' separate range, so choosing both yields two lists.
                If CType(p_Project, Projekt).getStuecklisteAngebot() IsNot Nothing Then
                    pPE.addPrintRage(New Galnelio.PVscout.PrintRangeMaterialliste(True, CType(CType(p_Project, Projekt).getStuecklisteAngebot(), Galnelio.Stueckliste.BillOfMaterials), False))
                End If
            End If
            ' Same stock list from getStuecklisteAngebot, built here with the price flag set to
            ' True.
            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise) Then
                If CType(p_Project, Projekt).getStuecklisteAngebot() IsNot Nothing Then
                    pPE.addPrintRage(New Galnelio.PVscout.PrintRangeMaterialliste(True, CType(CType(p_Project, Projekt).getStuecklisteAngebot(), Galnelio.Stueckliste.BillOfMaterials), True))
                End If
            End If


            '-------------------------------------------------------------------------------
            '  Wirtschaftlichkeit
            '-------------------------------------------------------------------------------

            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll) _
                OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan) _
                OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan) _
                OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan) _
                OrElse CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitDiagramme) Then

                ' One economics range carries all five sub-selections as flags, so it is added
                ' once when any of them is set and receives which parts were chosen.
                pPE.addPrintRage(New PrintRangeWirtschaftlichkeit(AusdruckSW, _
                                CType(CType(p_Project, Projekt).WirtProjekt, Galnelio.Wirtschaftlichkeit.Konverter.Projekt), _
                                CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll), _
                                CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan), _
                                CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan), _
                                CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan), _
                                CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitDiagramme)))
            End If


            '-------------------------------------------------------------------------------
            '  Ertragsminderung
            '-------------------------------------------------------------------------------

            If Galnelio.PrintEngine.dictAnzahlen IsNot Nothing Then
                ' Entry 30 of dictAnzahlen gives how many times the yield-reduction range is
                ' added; with 0 the body never runs, and the selection is tested again on every
                ' pass.
                For i As Integer = 0 To Galnelio.PrintEngine.dictAnzahlen(30) - 1
                    If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung) Then
                        ' createPrintRangeErtragsminderung returns Nothing when the project has no
                        ' Standort.
                        pPE.addPrintRage(createPrintRangeErtragsminderung(CType(p_Project, Projekt).Standort))
                    End If
                Next
            End If

            '-------------------------------------------------------------------------------
            '  Kundendaten
            '-------------------------------------------------------------------------------

            If CType(p_Project, Projekt).Projektdaten Is Nothing Then
                ' An empty Projektdaten object is created when none exists, so the address fields
                ' read for the grid-agency form below come from an object rather than Nothing.
                CType(p_Project, Projekt).Projektdaten = New Galnelio.Kontakt.Projektdaten()
            End If

            If Galnelio.PrintEngine.dictAnzahlen IsNot Nothing Then
                ' Entry 31 of dictAnzahlen sets how many copies of the grid-agency application
                ' form are added; the text tables are rebuilt from scratch for each copy.
                For i As Integer = 0 To Galnelio.PrintEngine.dictAnzahlen(31) - 1
                    If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur) Then
                        ' Keys 1 to 7 each hold a list of text groups, each group a list of label
                        ' texts fetched from Sprache.getText by key; key 6 has two groups (two and
                        ' four texts), every other key one group.
                        Dim kundendaten As Dictionary(Of Integer, List(Of List(Of String))) = New Dictionary(Of Integer, List(Of List(Of String)))()

                        kundendaten.Add(1, New List(Of List(Of String)))
                        kundendaten(1).Add(New List(Of String))
                        kundendaten(1)(0).Add(CType(Sprache.getText("AntragBNSteuernummer"), String))
                        kundendaten(1)(0).Add(CType(Sprache.getText("AntragBNFinanzamt"), String))

                        kundendaten.Add(2, New List(Of List(Of String)))
                        kundendaten(2).Add(New List(Of String))
                        kundendaten(2)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi17"), String))
                        kundendaten(2)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi18"), String))
                        kundendaten(2)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi19"), String))

                        kundendaten.Add(3, New List(Of List(Of String)))
                        kundendaten(3).Add(New List(Of String))
                        kundendaten(3)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi26"), String))
                        kundendaten(3)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi27"), String))

                        kundendaten.Add(4, New List(Of List(Of String)))
                        kundendaten(4).Add(New List(Of String))
                        ' String.Format puts Environment.NewLine into the {0} placeholder of this
                        ' text, splitting it over two lines; a text without a placeholder comes
                        ' back unchanged.
                        kundendaten(4)(0).Add(CType(String.Format(CType(Sprache.getText("AntragBNAnlage3Zi33"), String), Environment.NewLine), String))

                        kundendaten.Add(5, New List(Of List(Of String)))
                        kundendaten(5).Add(New List(Of String))
                        kundendaten(5)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi34"), String))

                        kundendaten.Add(6, New List(Of List(Of String)))
                        kundendaten(6).Add(New List(Of String))
                        kundendaten(6)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi41"), String))
                        kundendaten(6)(0).Add(CType(Sprache.getText("AntragBNAnlage3Zi42"), String))

                        kundendaten(6).Add(New List(Of String))
                        kundendaten(6)(1).Add(CType(Sprache.getText("AntragBNAnlage3Zi43"), String))
                        kundendaten(6)(1).Add(CType(Sprache.getText("AntragBNAnlage3Zi44"), String))
                        kundendaten(6)(1).Add(CType(Sprache.getText("AntragBNAnlage3Zi45"), String))
                        kundendaten(6)(1).Add(CType(Sprache.getText("AntragBNAnlage3Zi46"), String))

                        kundendaten.Add(7, New List(Of List(Of String)))
                        kundendaten(7).Add(New List(Of String))
                        kundendaten(7)(0).Add(CType(Sprache.getText("AntragBNAnlage4Zi13"), String))
                        kundendaten(7)(0).Add(CType(Sprache.getText("AntragBNAnlage4Zi17"), String))
                        kundendaten(7)(0).Add(CType(Sprache.getText("AntragBNAnlage4Zi18"), String))

                        ' Two further texts handed to the form apart from the numbered table.
                        Dim zusaetzlSchreiben As New List(Of String)
                        zusaetzlSchreiben.Add(CType(Sprache.getText("AntragBNAnlage4Zi42txtBetriebEinleitungsbereich"), String))
                        zusaetzlSchreiben.Add(CType(Sprache.getText("AntragBNAnlage4Zi46"), String))

                        ' The form receives the table, the site address from Projektdaten, the
                        ' total PV power in kW converted to Decimal and a series of fixed label
                        ' texts, in the order the constructor takes them.
                        Dim kund As New PrintRangeAnmeldungBundesnetzagentur( _
                            True, _
                            zusaetzlSchreiben, _
                            CType(Sprache.getText("AntragTitel"), String), _
                            CType(Sprache.getText("AntragUnterTitel"), String), _
                            kundendaten, _
                            CType(CType(p_Project, Projekt).Projektdaten.Strasse, String), _
                            CType(CType(p_Project, Projekt).Projektdaten.Flurnummer, String), _
                            CType(CType(p_Project, Projekt).Projektdaten.Postleitzahl, String), _
                            CType(CType(p_Project, Projekt).Projektdaten.Ort, String), _
                            CType(CType(p_Project, Projekt).getGesamtePVLeistung_kW(), Decimal), _
                            CType(Sprache.getText("AntragBNAnlage4Zi6"), String), _
                            CType(Sprache.getText("AntragBNAnlage4Zi15"), String), _
                            CType(Sprache.getText("AntragBNAntragsstellerAuswahl_1"), String), _
                            CType(Sprache.getText("KundendatenTitelFirma"), String), _
                            CType(Sprache.getText("AntragOhneERL"), String), _
                            CType(Sprache.getText("AntragBNAnlage4Zi1"), String), _
                            CType(Sprache.getText("AntragBNAnlage4Zi2"), String))

                        pPE.addPrintRage(kund)
                    End If
                Next
            End If


            '-------------------------------------------------------------------------------
            '  Akkudiagramm
            '-------------------------------------------------------------------------------

            If Galnelio.PrintEngine.dictAnzahlen IsNot Nothing Then
                ' Entry 2 of dictAnzahlen sets how often the storage-diagram range is requested;
                ' each pass calls the helper again, which returns Nothing when no diagram image
                ' exists.
                For i As Integer = 0 To Galnelio.PrintEngine.dictAnzahlen(2) - 1
                    If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAkkuDiagramme) Then
                        pPE.addPrintRage(createPrintRangeAkkuDiagramm(p_Project))
                    End If
                Next
            End If


            '-------------------------------------------------------------------------------
            '  Bilder / Screenshots / Fotos
            '-------------------------------------------------------------------------------

            If Galnelio.PrintEngine.dictAnzahlen IsNot Nothing Then
                ' Entry 32 repeats the own-pages block; each pass builds fresh ranges for the free
                ' text and the photos.
                For i As Integer = 0 To Galnelio.PrintEngine.dictAnzahlen(32) - 1
                    If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeEigeneSeiten) Then
                        pPE.addPrintRage(createPrintRangeEigeneSeiten(p_Project))
                    End If
                Next
            End If

            '-------------------------------------------------------------------------------
            '  EEG- und NS-R
            '-------------------------------------------------------------------------------
            If Galnelio.PrintEngine.dictAnzahlen IsNot Nothing Then
                ' Entry 33 repeats the EEG and NS-R check page, one new range per pass.
                For i As Integer = 0 To Galnelio.PrintEngine.dictAnzahlen(33) - 1
                    If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeEEGundNSRUEberpruefung) Then
                        pPE.addPrintRage(New PrintRangeEEGundNSRueberpruefung(CType(p_Project, Projekt)))
                    End If
                Next
            End If

            '-------------------------------------------------------------------------------
            '  Auslegung: Monitoring
            '-------------------------------------------------------------------------------

            If CType(p_Project, Projekt).getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeMonitoring) Then
                ' Monitoring covers only the first Kombination and is skipped when the list or
                ' that entry is Nothing.
                If CType(p_Project, Projekt).Kombination IsNot Nothing Then
                    If CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombination(0) IsNot Nothing Then
                        pPE.addPrintRage(New PrintRangeMonitoring(AusdruckSW, CType(CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList).getKombination(0), Galnelio.Auslegung.Kombination.Data)))
                    End If
                End If
            End If


            '-------------------------------------------------------------------------------
            '  Starten des Druckvorgangs (Drucker oder PDF)
            '-------------------------------------------------------------------------------

            Cursor.Current = Cursors.Arrow

            ' The printer name comes from the settings and is Nothing when none is stored; both
            ' output paths pass it to the engine.
            Dim strPrinter As String = CType(getDefaultPrinter(), String)
            If p_PrintToImgeToPDF = True Then
                ' PrintToImage is attached to the engine before startPrintingPDF, and its
                ' BilderListe is read only after that call has returned.
                pPE.PrintToImage = New PrintToImage()
                strPrinter = CType(pPE.startPrintingPDF(ModPVscout.getApplicationIcon(), CType(p_Project, Projekt).Projektdaten.Projektname, False, True, strPrinter, False, True), String)

                'wenn die Anzahl der erstellen PDF geändert werden soll.
                If p_PrintToImgeToPDF_Manuell = True Then
                    ' In the manual variant the image list goes to the manual report builder and
                    ' the method returns, so the automatic builder below runs only when
                    ' p_PrintToImgeToPDF_Manuell is False.
                    ModInfragisticsPdf.BerichtsdateiAnhandBilderListeErstellen_Manuell(CType(pPE.PrintToImage, PrintToImage).BilderListe, Infragistics.Documents.Report.FileFormat.Pdf)
                    Exit Sub
                End If
                ModInfragisticsPdf.BerichtsdateiAnhandBilderListeErstellen(CType(pPE.PrintToImage, PrintToImage).BilderListe, Infragistics.Documents.Report.FileFormat.Pdf)
            Else
                ' Printer path: when the project has a stock list and only the stock list is
                ' wanted, a materials list without prices is added unless one is already among the
                ' engine's ranges.
                If CType(p_Project, Projekt).getStuecklisteAngebot() IsNot Nothing Then
                    'hier wird nochmal nach printmaterialliste gefragt ob alle anderen gelöscht sind
                    Dim _hierNurSTKlisteDaheute As Boolean = False
                    If p_NurStuecklisteDrucken = True Then
                        For Each mPR As PrintRange In pPE.ListPageRages
                            ' The match depends on ToString of the range returning exactly this
                            ' text; the search stops at the first match.
                            If mPR.ToString() = "PrintRangeMaterialliste" Then
                                _hierNurSTKlisteDaheute = True
                                Exit For
                            End If
                        Next
                        If _hierNurSTKlisteDaheute = False Then
                            pPE.addPrintRage(New Galnelio.PVscout.PrintRangeMaterialliste(True, CType(CType(p_Project, Projekt).getStuecklisteAngebot(), Galnelio.Stueckliste.BillOfMaterials), False))
                        End If
                    End If
                End If

                ' p_checkVorschau is fixed at True and passed next to p_Preview, which the caller
                ' controls.
                Dim p_checkVorschau As Boolean = True

                'hier wird direkt zum Schluss gedruckt !
                strPrinter = CType(pPE.startPrinting(ModPVscout.getApplicationIcon(), CType(p_Project, Projekt).Projektdaten.Projektname, p_checkVorschau, p_Preview, strPrinter, ModStyleVerwaltung.InvertScrollingPrintPreview(), True), String)

            End If

        Catch ex As Exception
            ' Error code FM-5063, the message and the stack trace go only to the console; the
            ' caller gets no exception back.
            Console.WriteLine("FM-5063" & ex.Message & "Drucken" & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the quick-design page alone: the range is built from the global ModPVscout.g_projekt,
    ''' while p_Project supplies the print date and the project name, so both need to refer to the
    ''' same project for a consistent page.
    ''' </summary>
    Public Sub drucken_Schnellauslegung(ByVal p_Project As Object, ByVal p_Preview As Boolean, _
                       ByVal p_PrintToImgeToPDF As Boolean, ByVal p_PrintToImgeToPDF_Manuell As Boolean, _
                       ByVal p_NurStuecklisteDrucken As Boolean)

        ' The empty Catch swallows every exception, so a failure here leaves neither a message nor
        ' a log entry.
        Try
            ' The main window shows its waiting state while the range is built and is reset just
            ' before startPrinting.
            CType(ModPVscout.g_dlgMain, FrmMain).setWaiting()

            'Zuvor Druckdatum setzen!
            CType(p_Project, Projekt).Projektdaten.DatumDruck = Now

            Dim strPrinter As String
            Dim direktDrucken As Boolean

            ' Unlike drucken, the engine receives Nothing in place of dictAnzahlen, and only one
            ' fixed range is added.
            Dim pPE As New Galnelio.PrintEngine(ModMelvaToLizenz.isVollVersion() Or ModMelvaToLizenz.isGestellversionVersion(), AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, CType(p_Project, Projekt), Nothing)

            ' Site list handed to the quick-design range together with the global project's
            ' Standort, roofs, inverter, print data and user data.
            Dim STRingLISTE As Galnelio.StandortListe = g_StandortListe

            If (g_SettingsApplication IsNot Nothing) Then
                AusdruckSW = CType(g_SettingsApplication, Galnelio.Settings).PrintSchwarzWeiß
                m_SpeicherDiagrammEinspaltig = CType(g_SettingsApplication, Galnelio.Settings).SpeicherDiagrammEinspaltig
            End If

            ' Each value is cast to its expected type; a failing cast raises an exception that
            ' ends in the empty Catch, so nothing is printed.
            pPE.addPrintRage(New PrintRangeSchnellauslegung(True, CType(g_projekt.Standort, Galnelio.Standort.Standort), STRingLISTE, CType(g_projekt.Daecherliste, DaecherListe), CType(g_projekt.SchnellauslegungWR, Galnelio.Artikel.Wechselrichter), g_projekt.Schnellauslegungsdruckdaten, CType(g_projekt.Anwenderdaten, Galnelio.Kontakt.Anwenderdaten)))

            Cursor.Current = Cursors.Arrow

            strPrinter = CType(getDefaultPrinter(), String)
            ' resetWaiting runs before startPrinting, so the waiting state has ended by the time
            ' the engine starts output.
            CType(ModPVscout.g_dlgMain, FrmMain).resetWaiting()
            ' direktDrucken fills the same argument slot as p_checkVorschau in drucken and is
            ' likewise True.
            direktDrucken = True
            strPrinter = CType(pPE.startPrinting(ModPVscout.getApplicationIcon(), CType(p_Project, Projekt).Projektdaten.Projektname, _
                    direktDrucken, p_Preview, _
                    strPrinter, _
                    ModStyleVerwaltung.InvertScrollingPrintPreview(), _
                    True), String)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Gibt den Standarddrucker aus den Einstellungen zurück.
    ''' Wenn kein Standarddrucker gefunden wird, wird Nothing zurückgegeben.
    ''' </summary>
    ''' <returns>Name des Standarddruckers</returns>
    ''' <remarks></remarks>
    Public Function getDefaultPrinter() As String

        ' IIf evaluates both branches before choosing, so DefaultPrinter is read twice; an empty
        ' string is mapped to Nothing. Example: a stored empty string gives Nothing, a stored name
        ' gives that name.
        If Not g_SettingsApplication Is Nothing Then
            Return CType(IIf(CType(g_SettingsApplication, Galnelio.Settings).DefaultPrinter = String.Empty, Nothing, CType(g_SettingsApplication, Galnelio.Settings).DefaultPrinter), String)
        End If
        ' Without loaded settings there is no printer name.
        Return Nothing

    End Function

    ''' <summary>
    ''' Diese Funktion setzt den Standarddrucker.
    ''' </summary>
    ''' <param name="p_defaultPrinter">Der Druckername als String, der als Standarddrucker gesetzt werden soll.</param>
    ''' <remarks></remarks>
    Private Sub setDefaultPrinter(ByVal p_defaultPrinter As Object)

        ' CStr(Nothing) gives Nothing, and Nothing = String.Empty compares as True for strings, so
        ' both a Nothing and an empty argument leave the setting unchanged; any other name is
        ' stored and the settings are saved at once.
        If Not CStr(p_defaultPrinter) = String.Empty Then
            If Not g_SettingsApplication Is Nothing Then
                'In XML hinterlegen
                CType(g_SettingsApplication, Galnelio.Settings).DefaultPrinter = CStr(p_defaultPrinter)
                CType(g_SettingsApplication, Galnelio.Settings).SaveSettings()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Prüft anhand der Dacheckpunkte, ob Dachzeichnungen vorhanden sind.
    ''' </summary>
    ''' <param name="p_Projekt"></param>
    ''' <remarks></remarks>
    Public Function checkDach(ByVal p_Projekt As Object) As Boolean

        ' Each roof of ModPVscout.g_projekt is checked for corner points, and hasDach is
        ' reassigned on every pass, so the value returned is the one for the last roof. Example: a
        ' roof with four corners followed by one with none gives False; an empty roof list gives
        ' False.
        Dim arrPolygon As System.Drawing.PointF()

        Dim hasDach As Boolean = False

        For Each checkPolygon As PVscout.Dachzeichnung.DatenDachzeichnung In CType(ModPVscout.g_projekt.Daecherliste, DaecherListe)

            arrPolygon = CType(checkPolygon.getDachEckpunkteVonLinksUnten_m(), System.Drawing.PointF())

            ' GetLength(0) of a one-dimensional array is its element count, so a roof needs at
            ' least one corner point to count.
            If Not arrPolygon Is Nothing AndAlso arrPolygon.GetLength(0) > 0 Then
                hasDach = True
            Else
                hasDach = False
            End If

        Next checkPolygon

        Return hasDach

    End Function


    ''' <summary>
    ''' Prüfung, ob die Nutzung / Auswahl von Obrotor an dieser Stelle möglich ist.
    ''' </summary>
    ''' <param name="g_projekt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istDruckObrotorMoeglich(ByVal g_projekt As Object) As Boolean

        ' Without roofs, no Obrotor print is possible.
        If CType(g_projekt, Projekt).Daecherliste Is Nothing OrElse CType(CType(g_projekt, Projekt).Daecherliste, DaecherListe).Count <= 0 Then
            Return False
        End If

        ' Returns True as soon as any roof uses the Obrotor base frame; unlike the ballast check,
        ' the roof type is not tested here.
        For Each mDC As PVscout.Dachzeichnung.DatenDachzeichnung In CType(CType(g_projekt, Projekt).Daecherliste, DaecherListe)
            If TypeOf mDC.Gestellsystem Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' Prüfung, ob die Nutzung / Auswahl von Alugrid an dieser Stelle möglich ist.
    ''' Alugrid ist nicht mehr auswählbar.
    ''' </summary>
    ''' <param name="g_projekt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istDruckAlugridMoeglich(ByVal g_projekt As Object) As Boolean
        Dim zw_rval As Boolean = False

        Return zw_rval

    End Function

    ''' <summary>
    ''' Prüfung, ob die Nutzung / Auswahl von AbhebenPlan an dieser Stelle möglich ist.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istDruckAbhebenMoeglich(ByVal g_projekt As Object) As Boolean
        ' Unlike the ballast check, only flat roofs with the Renvotro or LANDANEX frame allow the
        ' lift-off plan.
        If CType(g_projekt, Projekt).Daecherliste Is Nothing OrElse CType(CType(g_projekt, Projekt).Daecherliste, DaecherListe).Count <= 0 Then
            ' An absent or empty roof list returns False before any frame is examined.
            Return False
        Else

            'Existieren Flachdächer mit dem Gestellsystem "Renvotro"?
            For Each mDC As PVscout.Dachzeichnung.DatenDachzeichnung In CType(CType(g_projekt, Projekt).Daecherliste, DaecherListe)
                ' Two passes over the same list look first for Renvotro flat roofs, then for
                ' LANDANEX ones; the result is True if either pass finds one, the same as a single
                ' combined test.
                If TypeOf mDC.Gestellsystem Is Renvotro.Gestellsystem.Basis AndAlso mDC.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                    Return True
                End If
            Next mDC

            'Existieren Flachdächer mit dem Gestellsystem "LANDANEX"?
            For Each mDC As PVscout.Dachzeichnung.DatenDachzeichnung In CType(CType(g_projekt, Projekt).Daecherliste, DaecherListe)
                If TypeOf mDC.Gestellsystem Is LANDANEX.Gestellsystem.Basis AndAlso mDC.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                    Return True
                End If
            Next mDC

        End If
        Return False
    End Function


    ''' <summary>
    ''' Prüfung, ob die Nutzung / Auswahl von Ballastabheben an dieser Stelle möglich ist.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istDruckBallastabhebenMoeglich(ByVal g_projekt As Object) As Boolean

        ' Returns True for the first flat roof whose frame is Obrotor, Zenlalio, elmenia, Renvotro
        ' or LANDANEX; TypeOf is False for a Nothing frame, so roofs without a frame are passed
        ' over. With no match, an empty list included, the result is False.
        For Each mDC As PVscout.Dachzeichnung.DatenDachzeichnung In CType(CType(g_projekt, Projekt).Daecherliste, DaecherListe)

            'Flachdächer mit dem Gestellsystem "Obrotor"
            If TypeOf mDC.Gestellsystem Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor AndAlso CType(mDC.Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor) IsNot Nothing AndAlso mDC.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Return True
            End If

            'Flachdächer mit dem Gestellsystem "Zenlalio"
            If TypeOf mDC.Gestellsystem Is PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio AndAlso CType(mDC.Gestellsystem, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio) IsNot Nothing AndAlso mDC.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Return True
            End If

            'Flachdächer mit dem Gestellsystem "elmenia"
            If TypeOf mDC.Gestellsystem Is PVscout.Gestellsystem.elmenia.BasisGestellelmenia AndAlso CType(mDC.Gestellsystem, PVscout.Gestellsystem.elmenia.BasisGestellelmenia) IsNot Nothing AndAlso mDC.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Return True
            End If

            'Flachdächer mit dem Gestellsystem "Renvotro"
            If TypeOf mDC.Gestellsystem Is Renvotro.Gestellsystem.Basis AndAlso CType(mDC.Gestellsystem, Renvotro.Gestellsystem.Basis) IsNot Nothing AndAlso mDC.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Return True
            End If

            'Flachdächer mit dem Gestellsystem "LANDANEX"
            If TypeOf mDC.Gestellsystem Is LANDANEX.Gestellsystem.Basis AndAlso CType(mDC.Gestellsystem, LANDANEX.Gestellsystem.Basis) IsNot Nothing AndAlso mDC.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Return True
            End If
        Next mDC

        Return False
    End Function


    ''' <summary>
    ''' Prüfung, ob die Nutzung / Auswahl von FixZ an dieser Stelle möglich ist.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istDruckFixZMoeglich(ByVal g_projekt As Object) As Boolean

        Dim zw_ret As Boolean = False

        Return zw_ret

    End Function

    ''' <summary>
    ''' Prüfung, ob die Nutzung / Auswahl von Zenlalio an dieser Stelle möglich ist.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istDruckZenlalioMoeglich(ByVal g_projekt As Object) As Boolean

        Dim zw_ret As Boolean = False

        Return zw_ret
    End Function

    ''' <summary>
    ''' Prüfung, ob die Nutzung / Auswahl von GarleRen (Bemassung) an dieser Stelle möglich ist.
    ''' </summary>
    ''' <returns></returns>
    Public Function istDruckBemassungGarlerenMoeglich(ByVal g_projekt As Object) As Boolean
        Dim zw_rval As Boolean = False

        Return zw_rval

    End Function

    ''' <summary>
    ''' Erstellt die Print-Range für die Zusammenfassung.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createPrintRangeZusammenfassung(ByVal p_Project As Object) As PrintRange()
        ' Returns a one-element array for a non-Nothing project and Nothing otherwise; the
        ' load-profile values are read from the global ModPVscout.g_projekt, not from p_Project.
        Dim lPages As List(Of PrintRange)
        Dim auswahl As Boolean
        Dim druckeGesamtErtrag As Boolean
        Dim ersteKombination As Galnelio.Auslegung.Kombination.Data
        Dim k As Galnelio.Auslegung.Kombination.DataList
        Dim listeStandorte As Galnelio.StandortListe

        If Not p_Project Is Nothing Then
            lPages = Nothing

            listeStandorte = ModPVscout.g_StandortListe

            ' k is Nothing when the project has no layout; ersteKombination then stays Nothing and
            ' is passed as Nothing to the summary range.
            k = CType(CType(p_Project, Projekt).Kombination, Galnelio.Auslegung.Kombination.DataList)

            'Aktuell keine Auslegung vorhanden?
            ersteKombination = Nothing
            If Not k Is Nothing Then
                ersteKombination = CType(k.getKombination(0), Galnelio.Auslegung.Kombination.Data)
            End If

            If lPages Is Nothing Then
                lPages = New List(Of PrintRange)
            End If

            'Gesamtertrag nur mit vollständigem Lastprofil
            druckeGesamtErtrag = False
            ' AndAlso stops at the first Nothing, so the casts run only on an existing profile;
            ' the total yield is printed only when the imported profile has both Lastgang and
            ' LastprofilBasics.
            If Not ModPVscout.g_projekt.LastprofilImported Is Nothing _
                AndAlso Not CType(ModPVscout.g_projekt.LastprofilImported, Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data).Lastgang Is Nothing _
                AndAlso Not CType(ModPVscout.g_projekt.LastprofilImported, Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data).LastprofilBasics Is Nothing Then
                druckeGesamtErtrag = True
            End If

            ' All six section flags of the summary receive this same value, True, so every part of
            ' the summary is requested.
            auswahl = True

            ' BenutzerHNN_m is converted with CSng, which throws when the value cannot be
            ' converted; such an exception reaches the Catch in drucken.
            lPages.Add(New Galnelio.PVscout.PrintRangeZusammenfassung( _
                        auswahl, _
                        auswahl, _
                        auswahl, _
                        auswahl, _
                        auswahl, _
                        auswahl, _
                        CType(CType(p_Project, Projekt).Projektdaten, Galnelio.Kontakt.Projektdaten), _
                        CType(CType(p_Project, Projekt).Kundendaten, Galnelio.Kontakt.Kundendaten), _
                        CType(CType(p_Project, Projekt).Standort, Galnelio.Standort.Standort), _
                        listeStandorte, _
                        CSng(CType(p_Project, Projekt).BenutzerHNN_m), _
                        CType(CType(p_Project, Projekt).Schneelastzone, Galnelio.Standort.Typ.Schneelastzone), _
                        CType(CType(p_Project, Projekt).Windlastzone, Galnelio.Standort.Typ.Windlastzone), _
                        CType(CType(p_Project, Projekt).GelaendeKategorie, Galnelio.Standort.Typ.Gelaendekategorie), _
                        ModPVscout.getDaecher(), _
                        ersteKombination, _
                        CType(CType(p_Project, Projekt).Anwenderdaten, Galnelio.Kontakt.Anwenderdaten), _
                        CType(ModPVscout.g_projekt.LastprofilTyp_Gewaehlt, String), _
                        CType(ModPVscout.g_projekt.Lastprofil_StandardGewaehlt, String), _
                        druckeGesamtErtrag, _
                        ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh, _
                        CType(ModPVscout.g_projekt.Lastprofil_Datenjahr, String)))

            If lPages Is Nothing Then
                Return Nothing
            End If
            Return lPages.ToArray()

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Erstellt die Print-Range für die Ertragsminderung des Standorts.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createPrintRangeErtragsminderung(ByVal p_Standort As Object) As PrintRange()
        Dim lPages As List(Of PrintRange)
        Dim listeStandorte As Galnelio.StandortListe

        ' A missing site gives Nothing; otherwise the result is a one-element array.
        If p_Standort Is Nothing Then
            Return Nothing
        End If

        lPages = Nothing

        listeStandorte = ModPVscout.g_StandortListe

        If lPages Is Nothing Then
            lPages = New List(Of PrintRange)
        End If

        ' ID is turned into a string for the place lookup; IDKontinent and IDLand go through
        ' String and then CInt, so a non-numeric value raises an InvalidCastException that ends up
        ' in the Catch of drucken.
        lPages.Add(New Galnelio.PVscout.PrintRangeErtragsminderung( _
            CType(CType(p_Standort, Galnelio.Standort.Standort).ID, String), _
            CType(CType(p_Standort, Galnelio.Standort.Standort).Filename, String), _
            CType(listeStandorte.getOrtFromID(CType(CType(p_Standort, Galnelio.Standort.Standort).ID, String)), String), _
            CType(listeStandorte.getLandFromID(CInt(CType(CType(p_Standort, Galnelio.Standort.Standort).IDKontinent, String)), CInt(CType(CType(p_Standort, Galnelio.Standort.Standort).IDLand, String))), String)))

        If lPages Is Nothing Then
            Return Nothing
        End If
        Return lPages.ToArray()

    End Function

    ''' <summary>
    ''' Erstellt die Print-Range für Akkudiagramme.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createPrintRangeAkkuDiagramm(ByVal p_Project As Object) As PrintRange()
        Dim lPages As List(Of PrintRange)
        Dim gefunden As Boolean

        ' The storage-diagram images are held in a DruckdatenEigeneSeiten object; one
        ' PrintRangeAkkuDiagramme is returned as soon as one image is non-Nothing, and Nothing for
        ' missing diagram data or a list with no image.
        lPages = Nothing
        gefunden = False

        If Not CType(p_Project, Projekt).DruckdatenAkkuDiagramm Is Nothing Then
            For Each i As Image In CType(CType(p_Project, Projekt).DruckdatenAkkuDiagramm, DruckdatenEigeneSeiten).Bilderliste
                If Not i Is Nothing Then
                    gefunden = True
                    Exit For
                End If
            Next
        Else
            gefunden = False
        End If

        If gefunden = True Then
            If lPages Is Nothing Then
                lPages = New List(Of PrintRange)
            End If
            ' The range takes both module flags, so they must already hold this run's settings,
            ' which drucken copies before calling this helper.
            lPages.Add(New PrintRangeAkkuDiagramme(AusdruckSW, m_SpeicherDiagrammEinspaltig))
        End If

        If lPages Is Nothing Then
            Return Nothing
        End If
        Return lPages.ToArray()

    End Function


    ''' <summary>
    ''' Erstellt die PrintRange für die Monitoring-Seite.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createPrintRangeMonitoring(ByVal p_Project As Object) As PrintRange()
        Dim lPages As List(Of PrintRange)

        ' Ignores p_Project and reads the first Kombination of the global ModPVscout.g_projekt;
        ' the array always holds exactly one range when no exception occurs.
        lPages = New List(Of PrintRange)
        lPages.Add(New PrintRangeMonitoring(AusdruckSW, CType(CType(ModPVscout.g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList).getKombination(0), Galnelio.Auslegung.Kombination.Data)))

        Return lPages.ToArray()

    End Function


    ''' <summary>
    ''' Erstellt die Print-Ranges für eigene Seiten (Freitext und Fotos).
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createPrintRangeEigeneSeiten(ByVal p_Project As Object) As PrintRange()
        Dim lPages As List(Of PrintRange)
        Dim gefunden As Boolean

        ' Up to two ranges, free text first, then photos: text only gives the text page, images
        ' only give the photo range, both give both in that order, and neither gives Nothing.
        lPages = Nothing

        ' String.IsNullOrEmpty treats a Nothing and an empty Freitext alike, so neither produces a
        ' text page.
        If Not String.IsNullOrEmpty(CType(CType(CType(p_Project, Projekt).DruckdatenEigeneSeiten, DruckdatenEigeneSeiten).Freitext, String)) Then
            lPages = New List(Of PrintRange)
            lPages.Add(New Galnelio.PVscout.PrintRangeEigeneSeite())
        End If

        gefunden = False

        ' A single non-Nothing image is enough; the loop stops at the first one found.
        For Each i As Image In CType(CType(p_Project, Projekt).DruckdatenEigeneSeiten, DruckdatenEigeneSeiten).Bilderliste
            If Not i Is Nothing Then
                gefunden = True
                Exit For
            End If
        Next

        If gefunden = True Then
            ' lPages may already hold the text page, so a new list is only created here when it is
            ' still Nothing.
            If lPages Is Nothing Then
                lPages = New List(Of PrintRange)
            End If
            lPages.Add(New Galnelio.PVscout.PrintRangeFotos(AusdruckSW))
        End If

        If lPages Is Nothing Then
            Return Nothing
        End If
        Return lPages.ToArray()

    End Function

End Module
