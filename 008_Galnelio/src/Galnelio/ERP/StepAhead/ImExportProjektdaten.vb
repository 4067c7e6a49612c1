' Moves project data between the in-memory g_projekt and a StepAhead_Projekt object that is stored
' as XML. Reading deserializes a file into a StepAhead_Projekt, and setProjektdatenStepAhead then
' copies its customer and project addresses into g_projekt through two private helpers. Writing
' goes the other way: schreibeProjektdatenStepAhead gathers location, performance, yield,
' addresses, roof data and the order bill of materials from g_projekt, converts internal enums and
' frame-system types to their ERP counterparts with the get... mapping functions, and serializes
' the result through g_SerializerDatenbanken. The read, set and write paths all use the shared
' global g_projekt without checking it, so it must exist before they run.
Imports System.IO

Namespace Galnelio.ERP.StepAhead
''' <summary>
''' As a Module its members are shared and callable without qualification; the functions keep no
''' state of their own and work on g_projekt, g_StandortListe and g_SerializerDatenbanken.
''' </summary>
Module ImExportProjektdaten

#Region "Read"

    ''' <summary>
    ''' p_filenameWithoutExtension is untyped and receives the full path; File.Exists checks the
    ''' path as given, so the .xml extension must be included for the file to be found. Returns
    ''' Nothing when the file does not exist, otherwise the deserialized project.
    ''' </summary>
    Public Function readProjektdatenStepAhead(ByVal p_filenameWithoutExtension) As StepAhead_Projekt
        'Lese die Projektdaten in das Class_Projekt und in die Wirt_Projektdaten ein

        If File.Exists(p_filenameWithoutExtension) = True Then
            ' Replace removes every occurrence of ".xml" in the path, not only the trailing one;
            ' the serializer call below receives the stripped name with ".xml" passed as a
            ' separate argument.
            p_filenameWithoutExtension = p_filenameWithoutExtension.Replace(".xml", "")
        Else
            Return Nothing
        End If

        Dim StepAheadProjekt As New StepAhead_Projekt
        ' The function returns whatever StepAheadProjekt holds after this call.
        g_SerializerDatenbanken.startDeSerialize(Of StepAhead_Projekt)(p_filenameWithoutExtension, StepAheadProjekt, Galnelio.Helper.XML.enumSerialisationType.XML, ".xml")

        Return StepAheadProjekt
    End Function

#End Region

#Region "Write"

    ''' <summary>
    ''' Copies customer and project address data from a StepAhead project, such as the result of
    ''' readProjektdatenStepAhead, into g_projekt. p_Projekt is untyped, so its members are resolved
    ''' by late binding and a missing member fails at run time. Passing Nothing does nothing.
    ''' </summary>
    Public Sub setProjektdatenStepAhead(ByVal p_Projekt)
        If IsNothing(p_Projekt) Then Exit Sub

        ' The target objects are created first because setKundenAdresse and setProjektAdresse
        ' write straight into g_projekt.Kundendaten and g_projekt.Projektdaten without checking
        ' them.
        If IsNothing(g_projekt.Kundendaten) Then
            g_projekt.Kundendaten = New Kontakt.Kundendaten
        End If
        setKundenAdresse(p_Projekt.KundenAdresseData)

        If IsNothing(g_projekt.Projektdaten) Then
            g_projekt.Projektdaten = New Kontakt.Projektdaten
        End If
        ' ProjektID and Projektname belong to the project itself, not to the address wrapper, so
        ' they are passed separately.
        setProjektAdresse(p_Projekt.ProjektID, p_Projekt.Projektname, p_Projekt.ProjektAdresseData)

    End Sub

    ''' <summary>
    ''' Builds a StepAhead_Projekt from the current g_projekt and serializes it as XML to p_Folder.
    ''' Each section is filled only when its source data exists; without it the address wrappers,
    ''' roof array and article array stay Nothing.
    ''' </summary>
    Public Sub schreibeProjektdatenStepAhead(ByVal p_Folder As String, ByVal p_isFile As Boolean, ByVal p_ertrag As Double, ByVal p_nennleistung As Double)

        Dim StepAheadProjekt As New StepAhead_Projekt

        ' The location is looked up by its complete ID in g_StandortListe rather than copied from
        ' g_projekt.Standort.
        StepAheadProjekt.Standort = g_StandortListe.getOrtFromID(g_projekt.Standort.IDKomplett)
        StepAheadProjekt.Leistungsverhaeltniss = g_projekt.Leistungs_Faktor

        ' FilterWechselrichter is optional; without it AusfallsicherheitBeachten keeps its
        ' default.
        If g_projekt.FilterWechselrichter IsNot Nothing Then
            StepAheadProjekt.AusfallsicherheitBeachten = g_projekt.FilterWechselrichter.BeachteNsr_checked
        End If
        StepAheadProjekt.LeistungsfaktorEVU = g_projekt.Leistungsfaktor_CosPhi_checked

        ' The yield section runs when a single Kombination is set, or when KombinationListe holds
        ' at least one combination; the getKombinationen checks guard only the list case.
        If g_projekt.Kombination IsNot Nothing _
            OrElse (g_projekt.KombinationListe IsNot Nothing _
            AndAlso CType(g_projekt.KombinationListe, Galnelio.Auslegung.Kombination.DataList).getKombinationen() IsNot Nothing _
            AndAlso CType(g_projekt.KombinationListe, Galnelio.Auslegung.Kombination.DataList).getKombinationen().Count > 0) Then

            Dim Kombinationen As Galnelio.Auslegung.Kombination.DataList
            ' A set Kombination takes precedence over KombinationListe; both are cast to the same
            ' DataList type.
            If g_projekt.Kombination Is Nothing Then
                Kombinationen = CType(g_projekt.KombinationListe, Galnelio.Auslegung.Kombination.DataList)
            Else
                Kombinationen = CType(g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList)
            End If

            ' ManuellVerschaltet becomes True if at least one combination was edited by hand, and
            ' it is never set back to False here.
            For Each KombinationData As Galnelio.Auslegung.Kombination.Data In Kombinationen.getKombinationen()
                If KombinationData.ManuellBearbeitet Then
                    StepAheadProjekt.ManuellVerschaltet = True
                End If
            Next

            ' The performance ratio, and the computed yield in the fallback below, both come from
            ' the first combination (index 0) only.
            StepAheadProjekt.PerformanceRatio = CDec(Kombinationen.getKombination(0).getPerformanceRatio_Prozent())

            ' A specific annual yield already stored in WirtProjektdaten is preferred; only
            ' without it is the yield computed from the first combination with
            ' getEinstrahlungsHaeufigkeitenarray, getTemperatrurarray and getAbriegelungsfaktor.
            If g_projekt.WirtProjekt Is Nothing = False _
                AndAlso g_projekt.WirtProjekt.WirtProjektdaten Is Nothing = False Then
                StepAheadProjekt.ErtragSpezifisch = g_projekt.WirtProjekt.WirtProjektdaten.SpezJahresertrag
            Else
                Dim KombinationErtrag As Galnelio.Auslegung.Kombination.Data = CType(Kombinationen.getKombination(0), Galnelio.Auslegung.Kombination.Data)
                StepAheadProjekt.ErtragSpezifisch = CDec(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(KombinationErtrag, getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), getAbriegelungsfaktor()))
            End If

        End If

        If g_projekt.WirtProjekt Is Nothing = False _
            AndAlso g_projekt.WirtProjekt.WirtProjektdaten Is Nothing = False Then

            ' The commissioning date is the first day of the stored year and month; New Date
            ' throws ArgumentOutOfRangeException if the month is outside 1 to 12 or the year
            ' outside 1 to 9999.
            StepAheadProjekt.WirtInbetriebnahme = New Date(g_projekt.WirtProjekt.WirtProjektdaten.InbetriebnahmeJahr, g_projekt.WirtProjekt.WirtProjektdaten.InbetriebnahmeMonat, 1)
        End If

        If g_projekt.Kundendaten IsNot Nothing Then
            'Kundenadresse eintragen
            StepAheadProjekt.KundenAdresseData = New KundenAdresse
            StepAheadProjekt.KundenAdresseData.KundenAdresseData = New Adresse

            StepAheadProjekt.KundenAdresseData.KundenNummer = g_projekt.Kundendaten.Kundennummer
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Vorname = g_projekt.Kundendaten.VorName
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Titel = g_projekt.Kundendaten.Titel
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Telefon = g_projekt.Kundendaten.Telefon
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Strasse = g_projekt.Kundendaten.Strasse
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Postleitzahl = g_projekt.Kundendaten.Postleitzahl
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Ort = g_projekt.Kundendaten.Ort
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Nachname = g_projekt.Kundendaten.Name
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Mobil = g_projekt.Kundendaten.Mobil
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Land = g_projekt.Kundendaten.Land
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Fax = g_projekt.Kundendaten.Fax
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Email = g_projekt.Kundendaten.Email
            StepAheadProjekt.KundenAdresseData.KundenAdresseData.Anrede = g_projekt.Kundendaten.Anrede
        End If

        If g_projekt.Projektdaten IsNot Nothing Then
            ' Projektnummer goes to ProjektAdressNummer on the wrapper, and Flurnummer,
            ' Grundstuecksbezeichnung and the contact name sit beside the inner Adresse, matching
            ' what setProjektAdresse reads back.
            StepAheadProjekt.ProjektAdresseData = New ProjektAdresse
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData = New Adresse

            StepAheadProjekt.ProjektID = g_projekt.Projektdaten.ProjektID
            StepAheadProjekt.Projektname = g_projekt.Projektdaten.Projektname

            ' The contact person is exported as the single string from getName();
            ' setProjektAdresse later splits that string on a space to rebuild first and last
            ' name.
            If g_projekt.Projektdaten.Ansprechpartner IsNot Nothing Then
                StepAheadProjekt.ProjektAdresseData.Ansprechpartner = g_projekt.Projektdaten.Ansprechpartner.getName()
            End If

            StepAheadProjekt.ProjektAdresseData.Flurnummer = g_projekt.Projektdaten.Flurnummer
            StepAheadProjekt.ProjektAdresseData.Grundstuecksbezeichnung = g_projekt.Projektdaten.GrundstueckBezeichnung
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Vorname = g_projekt.Projektdaten.VorName
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Titel = g_projekt.Projektdaten.Titel
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Telefon = g_projekt.Projektdaten.Telefon
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Strasse = g_projekt.Projektdaten.Strasse
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Postleitzahl = g_projekt.Projektdaten.Postleitzahl
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Ort = g_projekt.Projektdaten.Ort
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Nachname = g_projekt.Projektdaten.Name
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Mobil = g_projekt.Projektdaten.Mobil
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Land = g_projekt.Projektdaten.Land
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Fax = g_projekt.Projektdaten.Fax
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Email = g_projekt.Projektdaten.Email
            StepAheadProjekt.ProjektAdresseData.ProjektAdresseData.Anrede = g_projekt.Projektdaten.Anrede
            StepAheadProjekt.ProjektAdresseData.ProjektAdressNummer = g_projekt.Projektdaten.Projektnummer
        End If

        ' The roof list is cast to DaecherListe for indexed access; DachInfo stays Nothing when
        ' there are no roofs.
        If g_projekt.Daecherliste.Count > 0 Then
            Dim Daecher As DaecherListe = CType(g_projekt.Daecherliste, DaecherListe)
            Dim DachInfoListe() As DacheigenschaftenInfoEx = Nothing

            If Daecher IsNot Nothing AndAlso Daecher.Count > 0 Then
                ' The array is sized to the roof count so that index i holds the info for roof i.
                Array.Resize(DachInfoListe, Daecher.Count)

                Dim DHInfo As DacheigenschaftenInfoEx
                Dim Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung
                Dim DatenDach As Global.PVscout.Dachzeichnung.DatenDachzeichnung
                For i As Integer = 0 To Daecher.Count - 1

                    DHInfo = New DacheigenschaftenInfoEx
                    Dach = Daecher(i)
                    ' The same roof object is used twice: as Dachzeichnung for the common
                    ' properties, and as DatenDachzeichnung for dimensions, lightning protection
                    ' and the sun angle.
                    DatenDach = TryCast(Daecher(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung)

                    DHInfo.DachID = CStr(Dach.ID)
                    ' The module count is stored as a string, as the export type expects, and
                    ' turned back into a number with CDbl for the power calculation below.
                    DHInfo.AnzahlPVModule = CStr(Dach.getAnzahlModule())

                    DHInfo.Dachausrichtung = New Dachausrichtung
                    DHInfo.Dachausrichtung.Value = Dach.Ausrichtung_grad
                    DHInfo.Dachneigung = New Dachneigung
                    DHInfo.Dachneigung.Value = Dach.DachNeigung_grad

                    ' Nominal power is the module's Pmpp in watts, looked up in the database by
                    ' article number, times the module count; for example 20 modules at 400 W give
                    ' 8000.
                    DHInfo.Nennleistung = CDec(CDbl(getPVModulAusDB(CType(Dach.PVModul, Galnelio.Interface.Artikel.IArtikel).Artikelnummer).Pmpp_W) * CDbl(DHInfo.AnzahlPVModule))

                    DHInfo.Dachflaeche = New Dachflaeche
                    DHInfo.Dachflaeche.Value = Dach.getFlacheDach_qm()

                    ' Each dimension is copied in millimetres as held in DatenDachzeichnung and
                    ' wrapped in its own Dachabmessung object.
                    DHInfo.Dachhoehe = New Dachabmessung
                    DHInfo.Dachhoehe.Value = DatenDach.Hoehe_mm
                    DHInfo.Dachabmessung_a = New Dachabmessung
                    DHInfo.Dachabmessung_a.Value = DatenDach.DachAbmessung_a_mm
                    DHInfo.Dachabmessung_c = New Dachabmessung
                    DHInfo.Dachabmessung_c.Value = DatenDach.DachAbmessung_c_mm
                    DHInfo.Dachabmessung_b = New Dachabmessung
                    DHInfo.Dachabmessung_b.Value = DatenDach.DachAbmessung_b_mm
                    DHInfo.Dachabmessung_d = New Dachabmessung
                    DHInfo.Dachabmessung_d.Value = DatenDach.DachAbmessung_d_mm
                    DHInfo.Dachabmessung_e = New Dachabmessung
                    DHInfo.Dachabmessung_e.Value = DatenDach.DachAbmessung_e_mm

                    DHInfo.BlitzschutzTyp = getERPBlitzschutz(DatenDach.BlitzschutzVorhanden, DatenDach.UessTyp2)
                    DHInfo.Dachart = getERPDachart(Dach.Dachart)

                    ' The sun incidence angle is exported only for flat roofs, judged on the
                    ' already converted ERP roof type.
                    If DHInfo.Dachart = Dachart.FLACHDACH Then
                        DHInfo.Sonneneinfallswinkel_Flachdach = CStr(DatenDach.SonnenEinfallwinkel_grad)
                    End If

                    DHInfo.Dacheindeckung = getERPDacheindeckung(Dach.Dacheindeckung)

                    'Dachkonstruktion(Pfettendach, etc.) abbilden, so sofort eine Vorbelegung im Online mitliefern
                    DHInfo.Dachkonstruktion = getERPDachkonstruktion(Dach.DachKonstruktion)

                    DHInfo.Dachnotiz = Dach.DruckDatenDachNotizen
                    ' The frame system type is found by run-time type tests in
                    ' getERPGestellsystemtyp.
                    DHInfo.Gestellsystemtyp = getERPGestellsystemtyp(Dach.Gestellsystem)

                    DachInfoListe(i) = DHInfo

                Next
            End If

            StepAheadProjekt.DachInfo = DachInfoListe
        End If

        '_______________________________________________________________
        Dim BOM As Galnelio.Stueckliste.BillOfMaterials = CType(g_projekt.getStuecklisteBestellung, Galnelio.Stueckliste.BillOfMaterials)

        ' ArtikelListe stays Nothing when the order bill of materials is missing or empty.
        Dim ArtikelListe() As Artikel = Nothing
        Dim StepAheadArtikel As Artikel
        If BOM IsNot Nothing AndAlso BOM.Count > 0 Then
            Array.Resize(ArtikelListe, BOM.Count)
            For i As Integer = 0 To BOM.Count - 1
                StepAheadArtikel = New Artikel
                StepAheadArtikel.Anzahl = BOM.Items(i).Anzahl
                ' The Specified flag tells the XML serialization whether to write the optional
                ' Anzahl; a quantity of zero or less leaves it False, so no quantity is written
                ' for that article.
                If StepAheadArtikel.Anzahl > 0 Then
                    StepAheadArtikel.AnzahlSpecified = True
                End If
                ' The article group is cast straight from the Stammdaten value to the export enum,
                ' so both must share numeric values; ArtikelgruppeSpecified is set for every
                ' article.
                StepAheadArtikel.Artikelgruppe = CType(Stammdaten.getArtikelgruppe(BOM.Items(i).Artikel), Artikelgruppe)
                StepAheadArtikel.ArtikelgruppeSpecified = True

                ' The internal article number is converted to the ERP numbering by
                ' Stammdaten.convertArtikelNr, and the first description line becomes Value.
                StepAheadArtikel.ERPArtikelnummer = Stammdaten.convertArtikelNr(BOM.Items(i).Artikel.Artikelnummer)
                StepAheadArtikel.Value = BOM.Items(i).Artikel.getBeschreibung1()
                ArtikelListe(i) = StepAheadArtikel
            Next
        End If

        StepAheadProjekt.ArtikelListe = ArtikelListe
        '_______________________________________________________________

        g_SerializerDatenbanken.startSerialize(Of StepAhead_Projekt)(p_Folder, StepAheadProjekt, Galnelio.Helper.XML.enumSerialisationType.XML)


    End Sub

#End Region

#Region "Hilfsfunktion"

    ''' <summary>
    ''' Copies the customer address from the untyped wrapper into g_projekt.Kundendaten, which must
    ''' already exist, as setProjektdatenStepAhead ensures. Fields map one to one, except that
    ''' Nachname goes to Name and KundenNummer is read from the wrapper rather than the inner
    ''' address.
    ''' </summary>
    Private Sub setKundenAdresse(ByVal p_kundenAdresse)
        g_projekt.Kundendaten.Anrede = p_kundenAdresse.KundenAdresseData.Anrede
        g_projekt.Kundendaten.Titel = p_kundenAdresse.KundenAdresseData.Titel
        g_projekt.Kundendaten.VorName = p_kundenAdresse.KundenAdresseData.Vorname
        g_projekt.Kundendaten.Name = p_kundenAdresse.KundenAdresseData.Nachname

        g_projekt.Kundendaten.Strasse = p_kundenAdresse.KundenAdresseData.Strasse
        g_projekt.Kundendaten.Postleitzahl = p_kundenAdresse.KundenAdresseData.Postleitzahl
        g_projekt.Kundendaten.Ort = p_kundenAdresse.KundenAdresseData.Ort
        g_projekt.Kundendaten.Telefon = p_kundenAdresse.KundenAdresseData.Telefon
        g_projekt.Kundendaten.Land = p_kundenAdresse.KundenAdresseData.Land
        g_projekt.Kundendaten.Mobil = p_kundenAdresse.KundenAdresseData.Mobil
        g_projekt.Kundendaten.Fax = p_kundenAdresse.KundenAdresseData.Fax
        g_projekt.Kundendaten.Email = p_kundenAdresse.KundenAdresseData.Email
        g_projekt.Kundendaten.Kundennummer = p_kundenAdresse.KundenNummer
    End Sub

    ''' <summary>
    ''' Counterpart of the project-address part of the export: writes ID, name, the inner Adresse
    ''' fields and the wrapper's ProjektAdressNummer, Flurnummer and Grundstuecksbezeichnung into
    ''' g_projekt.Projektdaten, which must already exist.
    ''' </summary>
    Private Sub setProjektAdresse(ByVal p_ProjektID, ByVal p_Projektname, ByVal p_projektAdresse)
        g_projekt.Projektdaten.ProjektID = p_ProjektID
        g_projekt.Projektdaten.Projektname = p_Projektname
        g_projekt.Projektdaten.Anrede = p_projektAdresse.ProjektAdresseData.Anrede
        g_projekt.Projektdaten.Titel = p_projektAdresse.ProjektAdresseData.Titel
        g_projekt.Projektdaten.VorName = p_projektAdresse.ProjektAdresseData.Vorname
        g_projekt.Projektdaten.Name = p_projektAdresse.ProjektAdresseData.Nachname
        g_projekt.Projektdaten.Strasse = p_projektAdresse.ProjektAdresseData.Strasse
        g_projekt.Projektdaten.Postleitzahl = p_projektAdresse.ProjektAdresseData.Postleitzahl
        g_projekt.Projektdaten.Ort = p_projektAdresse.ProjektAdresseData.Ort
        g_projekt.Projektdaten.Telefon = p_projektAdresse.ProjektAdresseData.Telefon
        g_projekt.Projektdaten.Land = p_projektAdresse.ProjektAdresseData.Land
        g_projekt.Projektdaten.Mobil = p_projektAdresse.ProjektAdresseData.Mobil
        g_projekt.Projektdaten.Fax = p_projektAdresse.ProjektAdresseData.Fax
        g_projekt.Projektdaten.Email = p_projektAdresse.ProjektAdresseData.Email

        g_projekt.Projektdaten.Projektnummer = p_projektAdresse.ProjektAdressNummer
        g_projekt.Projektdaten.Flurnummer = p_projektAdresse.Flurnummer
        g_projekt.Projektdaten.GrundstueckBezeichnung = p_projektAdresse.Grundstuecksbezeichnung

        ' The contact person object is created on demand so the name split below always has a
        ' target.
        If IsNothing(g_projekt.Projektdaten.Ansprechpartner) Then
            g_projekt.Projektdaten.Ansprechpartner = New Kontakt.Ansprechpartner
        End If

        ' The contact string is split on single spaces; with two or more parts the first becomes
        ' VorName and the second NachName, so "X Y" gives VorName X and NachName Y. A single word,
        ' or Nothing, goes whole into NachName and VorName is left unchanged.
        If p_projektAdresse.Ansprechpartner IsNot Nothing _
            AndAlso p_projektAdresse.Ansprechpartner.Split(CType(" ", Char)).Length > 1 Then

            g_projekt.Projektdaten.Ansprechpartner.VorName = p_projektAdresse.Ansprechpartner.Split(CType(" ", Char))(0)
            g_projekt.Projektdaten.Ansprechpartner.NachName = p_projektAdresse.Ansprechpartner.Split(CType(" ", Char))(1)
        Else
            g_projekt.Projektdaten.Ansprechpartner.NachName = p_projektAdresse.Ansprechpartner
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Maps the internal unit of an untyped article to the export unit: pieces to UNIT_STUECK_LANG,
    ''' every metre variant regardless of decimal places to UNIT_METER_LANG, bars to
    ''' UNIT_STANGE_LANG, and any other unit falls back to UNIT_STUECK_LANG.
    ''' </summary>
    Private Function getEinheit(ByVal p_artikel) As Einheit
        Dim u As Galnelio.Typ.Unit = CType(p_artikel.Einheit, Galnelio.Typ.Unit)
        If u = Galnelio.Typ.Unit.STUECK Then Return Einheit.UNIT_STUECK_LANG
        If u = Galnelio.Typ.Unit.METER_KEINE_NKST Then Return Einheit.UNIT_METER_LANG
        If u = Galnelio.Typ.Unit.METER_EINE_NKST Then Return Einheit.UNIT_METER_LANG
        If u = Galnelio.Typ.Unit.METER_ZWEI_NKST Then Return Einheit.UNIT_METER_LANG
        If u = Galnelio.Typ.Unit.METER_DREI_NKST Then Return Einheit.UNIT_METER_LANG
        If u = Galnelio.Typ.Unit.STANGE Then Return Einheit.UNIT_STANGE_LANG
        Return Einheit.UNIT_STUECK_LANG

    End Function

    ''' <summary>
    ''' The two flags give four results: both True gives BLITZSCHUTZ_UESS_2, protection alone gives
    ''' BLITZSCHUTZ_UESS_1, Uess2 alone gives BLITZSCHUTZ_TYP_2, and neither gives KEIN_BLITZSCHUTZ.
    ''' </summary>
    Private Function getERPBlitzschutz(ByVal p_BlitzschutzVorhanden As Boolean, ByVal p_Uess2 As Boolean) As BlitzschutzTyp

        If p_BlitzschutzVorhanden Then
            If p_Uess2 Then Return BlitzschutzTyp.BLITZSCHUTZ_UESS_2
            Return BlitzschutzTyp.BLITZSCHUTZ_UESS_1
        End If

        If p_Uess2 = True Then Return BlitzschutzTyp.BLITZSCHUTZ_TYP_2

        Return BlitzschutzTyp.KEIN_BLITZSCHUTZ
    End Function

    ''' <summary>
    ''' The five listed roof types map by name; any other internal value is exported as SATTELDACH.
    ''' </summary>
    Private Function getERPDachart(ByVal p_dachart) As Dachart
        Dim DA As Galnelio.Typ.Dachart = CType(p_dachart, Galnelio.Typ.Dachart)

        If DA = Galnelio.Typ.Dachart.KRUEPPELWALMDACH Then Return Dachart.KRUEPPELWALMDACH
        If DA = Galnelio.Typ.Dachart.PULTDACH Then Return Dachart.PULTDACH
        If DA = Galnelio.Typ.Dachart.SATTELDACH Then Return Dachart.SATTELDACH
        If DA = Galnelio.Typ.Dachart.WALMDACH Then Return Dachart.WALMDACH
        If DA = Galnelio.Typ.Dachart.FLACHDACH Then Return Dachart.FLACHDACH
        Return Dachart.SATTELDACH
    End Function

    ''' <summary>
    ''' Most coverings map by name, but NICHTBERUECKSICHTIGT becomes UNBEKANNT, BITUMENBAHN becomes
    ''' BITUMEN, and any unlisted value is exported as SCHIEFER.
    ''' </summary>
    Private Function getERPDacheindeckung(ByVal p_dacheindeckung) As Dacheindeckung
        Dim DEI As Galnelio.Typ.Dacheindeckung = CType(p_dacheindeckung, Galnelio.Typ.Dacheindeckung)
        If DEI = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE Then Return Dacheindeckung.ZIEGEL_DACHPFANNE
        If DEI = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then Return Dacheindeckung.WELLETERNIT
        If DEI = Galnelio.Typ.Dacheindeckung.NICHTBERUECKSICHTIGT Then Return Dacheindeckung.UNBEKANNT
        If DEI = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then Return Dacheindeckung.TRAPEZBLECH
        If DEI = Galnelio.Typ.Dacheindeckung.SCHIEFER Then Return Dacheindeckung.SCHIEFER
        If DEI = Galnelio.Typ.Dacheindeckung.MOENCH_NONNE Then Return Dacheindeckung.MOENCH_NONNE
        If DEI = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then Return Dacheindeckung.KALZIPDACH
        If DEI = Galnelio.Typ.Dacheindeckung.BLECHFALZ Then Return Dacheindeckung.BLECHFALZ
        If DEI = Galnelio.Typ.Dacheindeckung.BITUMENBAHN Then Return Dacheindeckung.BITUMEN
        If DEI = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ Then Return Dacheindeckung.BIBERSCHWANZ
        Return Dacheindeckung.SCHIEFER
    End Function

    ''' <summary>
    ''' Both lath variants, plain and middle, become DACHKONSTRUKTION_QUERLATTUNG; UNBEKANNT is
    ''' passed through explicitly, while any unlisted value is exported as PFETTENDACH.
    ''' </summary>
    Private Function getERPDachkonstruktion(ByVal p_dachkonstruktion) As Dachkonstruktion
        Dim DAKO As Galnelio.Typ.Dachkonstruktion = CType(p_dachkonstruktion, Galnelio.Typ.Dachkonstruktion)
        If DAKO = Galnelio.Typ.Dachkonstruktion.BETONDACH Then Return Dachkonstruktion.BETONDACH
        If DAKO = Galnelio.Typ.Dachkonstruktion.BLECHDACH Then Return Dachkonstruktion.BLECHDACH
        If DAKO = Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG Then Return Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG
        If DAKO = Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_MITTELQUERLATTUNG Then Return Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG
        If DAKO = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then Return Dachkonstruktion.PFETTENDACH
        If DAKO = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return Dachkonstruktion.SPARRENDACH
        If DAKO = Galnelio.Typ.Dachkonstruktion.UNBEKANNT Then Return Dachkonstruktion.UNBEKANNT
        Return Dachkonstruktion.PFETTENDACH
    End Function

    ''' <summary>
    ''' TypeOf also matches derived classes, so the first check that fits wins. A subtype listed
    ''' below its base type would get the base type's value. Several Lanvotra, LANNELIA and MiveTro systems are
    ''' all sent as GALNELIO_EINLAGIG, and EinlegeSystem is sent as RALLATIX_ZWEILAGIG. If nothing
    ''' matches, the function ends without a Return and yields the enum's default value.
    ''' </summary>
    Private Function getERPGestellsystemtyp(ByVal iGestellsystem) As Gestellsystemtyp
        ' iGestellsystem is untyped; if it is Nothing, every TypeOf test is False and the enum's
        ' default value results.
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.EinlagigMelvaTo Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.AufstaenderungMelvaTo Then Return Gestellsystemtyp.GALNELIO_AUFSTAENDERUNG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem Then Return Gestellsystemtyp.RALLATIX_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem Then Return Gestellsystemtyp.RALLATIX_ZWEILAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.RALLATIX.EinlegeSystem Then Return Gestellsystemtyp.RALLATIX_ZWEILAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGrid Then Return Gestellsystemtyp.CALNOVIA_ALUGRID
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGrid100 Then Return Gestellsystemtyp.CALNOVIA_ALUGRID_100
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGrid100Plus Then Return Gestellsystemtyp.CALNOVIA_ALUGRID_100_PLUS
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGridPlus Then Return Gestellsystemtyp.CALNOVIA_ALUGRID_PLUS
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.Aufstaenderung Then Return Gestellsystemtyp.CALNOVIA_AUFSTAENDERUNG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.FixZ Then Return Gestellsystemtyp.CALNOVIA_FIXZ
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig Then Return Gestellsystemtyp.CALNOVIA_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.SingleFix Then Return Gestellsystemtyp.CALNOVIA_SINGLEFIX
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem Then Return Gestellsystemtyp.CALNOVIA_ZWEILAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Welvotia.Garleren Then Return Gestellsystemtyp.WELVOTIA_GARLEREN
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.Aufstaenderung Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.AufstaenderungOstWest Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem Then Return Gestellsystemtyp.GALNELIO_EINLAGIG
        If TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.ZweilagigesKlemmsystem Then Return Gestellsystemtyp.GALNELIO_EINLAGIG

    End Function

End Module
End Namespace
