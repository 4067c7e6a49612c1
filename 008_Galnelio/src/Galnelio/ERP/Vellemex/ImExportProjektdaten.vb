' Converts the current project in g_projekt to and from the Vellemex_Projekt exchange type, which
' g_SerializerDatenbanken writes and reads as XML with the ".solfx" extension.
' schreibeProjektdatenVellemex reads header data, yield figures, customer and project addresses,
' roofs and the order bill of materials from g_projekt into a new Vellemex_Projekt, then
' serializes it. readProjektdatenVellemex deserializes such a file. setProjektdatenVellemex then
' copies only the address and identity data back into g_projekt. The private mapping functions
' translate Galnelio enums and mounting-system classes into the matching Vellemex enum values,
' with a fixed fallback for unmatched input.
Imports Galnelio.ERP.Vellemex

Namespace Galnelio.ERP.Vellemex
    Module ImExportProjektdaten

        ''' <summary>
        ''' Returns Nothing when the file is missing, otherwise a Vellemex_Projekt filled by the
        ''' serializer from the file's XML.
        ''' </summary>
        Public Function readProjektdatenVellemex(p_filenameWithoutExtension As Object) As Vellemex_Projekt
            ' The existence check uses the argument as passed, so the caller gives the complete
            ' file name including ".solfx".
            If Not System.IO.File.Exists(p_filenameWithoutExtension) Then
                Return Nothing
            End If
            ' Replace removes every ".solfx" in the path, not just a trailing one. The serializer
            ' call below appends the extension again; for example "C:\p\a.solfx" becomes "C:\p\a"
            ' and is then read as "C:\p\a.solfx".
            p_filenameWithoutExtension = CStr(p_filenameWithoutExtension).Replace(".solfx", "")

            Dim projekt As New Vellemex_Projekt
            ' The instance passed in is the one that gets filled and returned; if deserialization
            ' leaves it untouched, a default Vellemex_Projekt comes back.
            g_SerializerDatenbanken.startDeSerialize(Of Vellemex_Projekt)(p_filenameWithoutExtension, projekt, Galnelio.Helper.XML.enumSerialisationType.Xml, ".solfx")
            Return projekt
        End Function

        ''' <summary>
        ''' Builds a Vellemex_Projekt from g_projekt and writes it as XML into p_Folder. Sections
        ''' whose source is Nothing stay unset in the export.
        ''' </summary>
        Public Sub schreibeProjektdatenVellemex(p_Folder As Object,
                                         p_isFile As Boolean,
                                         p_ertrag As Double,
                                         p_nennleistung As Double)

            ' Sections are filled only when their source in g_projekt exists. Any property not
            ' assigned keeps the default of a new Vellemex_Projekt.
            Dim Vellemex_projektdaten As New Vellemex_Projekt

            'Kopfdaten aus Projekt auslesen und zuweisen
            Vellemex_projektdaten.Standort = g_StandortListe.getOrtFromID(g_projekt.Standort.IDKomplett)

            Vellemex_projektdaten.Leistungsverhaeltniss = g_projekt.Leistungs_Faktor

            ' BeachteNsr_checked is only read when a inverter filter exists; otherwise
            ' AusfallsicherheitBeachten keeps its default.
            If Not g_projekt.FilterWechselrichter Is Nothing Then
                Vellemex_projektdaten.AusfallsicherheitBeachten = g_projekt.FilterWechselrichter.BeachteNsr_checked
            End If
            Vellemex_projektdaten.LeistungsfaktorEVU = g_projekt.Leistungsfaktor_CosPhi_checked

            'SOlgar Mehrfachauswahl der kombinationen möglich
            If Not g_projekt.Kombination Is Nothing OrElse (Not g_projekt.KombinationListe Is Nothing AndAlso Not g_projekt.KombinationListe.getKombinationen Is Nothing AndAlso g_projekt.KombinationListe.getKombinationen.Count > 0) Then
                Dim projekt_kombinationennew As Galnelio.Auslegung.Kombination.DataList
                If g_projekt.Kombination Is Nothing Then
                    projekt_kombinationennew = g_projekt.KombinationListe
                Else
                    projekt_kombinationennew = g_projekt.Kombination
                End If

                Dim ertragsberechnungskombination As Galnelio.Auslegung.Kombination.Data
                ' ManuellVerschaltet is only ever set to True here. A single manually edited
                ' combination among any number marks the whole export, and none leaves the
                ' default.
                For Each ertragsberechnungskombination In projekt_kombinationennew.getKombinationen
                    If ertragsberechnungskombination.ManuellBearbeitet Then
                        Vellemex_projektdaten.ManuellVerschaltet = True
                    End If
                Next

                ' PerformanceRatio and the recomputed yield both come from the first combination
                ' (index 0) only, even when several combinations are selected.
                Vellemex_projektdaten.PerformanceRatio = projekt_kombinationennew.getKombination(0).getPerformanceRatio_Prozent

                ' A stored economic project wins: its SpezJahresertrag is exported unchanged.
                ' Otherwise the specific yield in kWh per kW is calculated for combination 0 from
                ' the irradiance frequency array, the temperature array and the current
                ' curtailment factor.
                If Not g_projekt.WirtProjekt Is Nothing AndAlso Not g_projekt.WirtProjekt.WirtProjektdaten Is Nothing Then
                    Vellemex_projektdaten.ErtragSpezifisch = g_projekt.WirtProjekt.WirtProjektdaten.SpezJahresertrag
                Else
                    'Ertrag mit neuer Abriegelungsfaktor erneut berechnen
                    Vellemex_projektdaten.ErtragSpezifisch = Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(projekt_kombinationennew.getKombination(0), getEinstrahlungsHaeufigkeitenarray, getTemperatrurarray, getAbriegelungsfaktor)
                End If
            End If

            If Not g_projekt.WirtProjekt Is Nothing AndAlso Not g_projekt.WirtProjekt.WirtProjektdaten Is Nothing Then
                ' The commissioning date is built from year and month with the day fixed to 1. The
                ' DateTime constructor throws ArgumentOutOfRangeException for a month outside 1 to
                ' 12 or a year outside 1 to 9999.
                Vellemex_projektdaten.WirtInbetriebnahme = New System.DateTime(g_projekt.WirtProjekt.WirtProjektdaten.InbetriebnahmeJahr, g_projekt.WirtProjekt.WirtProjektdaten.InbetriebnahmeMonat, 1)
            End If

            If Not g_projekt.Kundendaten Is Nothing Then
                ' Both the wrapper and the inner Adresse are created before any field is set,
                ' because the fields below write through KundenAdresseData.KundenAdresseData.
                Vellemex_projektdaten.KundenAdresseData = New KundenAdresse
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData = New Adresse

                Vellemex_projektdaten.KundenAdresseData.KundenNummer = g_projekt.Kundendaten.Kundennummer
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Vorname = g_projekt.Kundendaten.VorName
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Titel = g_projekt.Kundendaten.Titel
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Telefon = g_projekt.Kundendaten.Telefon
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Strasse = g_projekt.Kundendaten.Strasse
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Postleitzahl = g_projekt.Kundendaten.Postleitzahl
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Ort = g_projekt.Kundendaten.Ort
                ' The source field Name is the surname and goes to Nachname. setKundenAdresse maps
                ' it back the same way.
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Nachname = g_projekt.Kundendaten.Name
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Mobil = g_projekt.Kundendaten.Mobil
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Land = g_projekt.Kundendaten.Land
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Fax = g_projekt.Kundendaten.Fax
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Email = g_projekt.Kundendaten.Email
                Vellemex_projektdaten.KundenAdresseData.KundenAdresseData.Anrede = g_projekt.Kundendaten.Anrede
            End If

            'Projektdaten
            If Not g_projekt.Projektdaten Is Nothing Then
                ' ProjektAdresse and its inner Adresse are created together so the nested
                ' assignments below cannot meet Nothing.
                Vellemex_projektdaten.ProjektAdresseData = New ProjektAdresse
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData = New Adresse

                Dim projekt_daten As Galnelio.Kontakt.Projektdaten = g_projekt.Projektdaten

                ' ID and name sit on the top-level Vellemex_Projekt, not inside
                ' ProjektAdresseData. setProjektAdresse reads them from there as separate
                ' arguments.
                Vellemex_projektdaten.ProjektID = projekt_daten.ProjektID
                Vellemex_projektdaten.Projektname = projekt_daten.Projektname

                ' Without a contact person, ProjektAdresseData.Ansprechpartner stays unset. On
                ' import the contact's surname is then set to Nothing.
                If Not g_projekt.Projektdaten.Ansprechpartner Is Nothing Then
                    Vellemex_projektdaten.ProjektAdresseData.Ansprechpartner = g_projekt.Projektdaten.Ansprechpartner.getName
                End If
                Vellemex_projektdaten.ProjektAdresseData.Flurnummer = g_projekt.Projektdaten.Flurnummer
                Vellemex_projektdaten.ProjektAdresseData.Grundstuecksbezeichnung = g_projekt.Projektdaten.GrundstueckBezeichnung

                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Vorname = g_projekt.Projektdaten.VorName
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Titel = g_projekt.Projektdaten.Titel
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Telefon = g_projekt.Projektdaten.Telefon
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Strasse = g_projekt.Projektdaten.Strasse
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Postleitzahl = g_projekt.Projektdaten.Postleitzahl
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Ort = g_projekt.Projektdaten.Ort
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Nachname = g_projekt.Projektdaten.Name
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Mobil = g_projekt.Projektdaten.Mobil
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Land = g_projekt.Projektdaten.Land
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Fax = g_projekt.Projektdaten.Fax
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Email = g_projekt.Projektdaten.Email
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdresseData.Anrede = g_projekt.Projektdaten.Anrede
                ' The project number is exported as ProjektAdressNummer and read back into
                ' Projektnummer on import.
                Vellemex_projektdaten.ProjektAdresseData.ProjektAdressNummer = g_projekt.Projektdaten.Projektnummer
            End If

            'Dachdaten haben
            If g_projekt.Daecherliste.Count > 0 Then
                ' The array keeps one entry per roof in list order, so daecher(i) always describes
                ' daecher_liste.Item(i).
                Dim daecher_liste As DaecherListe = g_projekt.Daecherliste
                Dim daecher() As DacheigenschaftenInfo = Nothing
                ' auswahl treffen
                If Not daecher_liste Is Nothing AndAlso daecher_liste.Count > 0 Then
                    'Array anpassen
                    Array.Resize(daecher, daecher_liste.Count)

                    Dim spzeichnung As DacheigenschaftenInfo
                    For i As Integer = 0 To daecher_liste.Count - 1

                        spzeichnung = New DacheigenschaftenInfo
                        'Zeichnungsnummer soll die Lfd Spalte sein, fal sMehrere zeichnungen auf einem Grundriss sind
                        spzeichnung.DachID = daecher_liste.Item(i).ID
                        spzeichnung.AnzahlPVModule = daecher_liste.Item(i).getAnzahlModule
                        spzeichnung.Dachausrichtung = New Dachausrichtung
                        spzeichnung.Dachausrichtung.Value = daecher_liste.Item(i).Ausrichtung_grad
                        spzeichnung.Dachneigung = New Dachneigung
                        spzeichnung.Dachneigung.Value = daecher_liste.Item(i).DachNeigung_grad

                        ' Rated power per roof is the module's Pmpp in watts, looked up in the
                        ' article database by article number, times the module count. For example,
                        ' 20 modules of 400 W give 8000.
                        spzeichnung.Nennleistung = Convert.ToDouble(getPVModulAusDB(CType(daecher_liste.Item(i).PVModul, Galnelio.Interface.Artikel.IArtikel).Artikelnummer).Pmpp_W) * CDbl(spzeichnung.AnzahlPVModule)

                        spzeichnung.Dachflaeche = New Dachflaeche
                        spzeichnung.Dachflaeche.Value = daecher_liste.Item(i).getFlacheDach_qm
                        spzeichnung.Dachabmessung_a = New Dachabmessung
                        ' The dimension, lightning and sun-angle values exist only on
                        ' DatenDachzeichnung. For an entry of another type, TryCast yields Nothing
                        ' and the member access throws NullReferenceException.
                        spzeichnung.Dachabmessung_a.Value = TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_a_mm

                        spzeichnung.Dachabmessung_c = New Dachabmessung
                        spzeichnung.Dachabmessung_c.Value = TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_c_mm
                        spzeichnung.Dachabmessung_b = New Dachabmessung
                        spzeichnung.Dachabmessung_b.Value = TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_b_mm
                        spzeichnung.Dachabmessung_d = New Dachabmessung
                        spzeichnung.Dachabmessung_d.Value = TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_d_mm
                        spzeichnung.Dachabmessung_e = New Dachabmessung
                        spzeichnung.Dachabmessung_e.Value = TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_e_mm
                        ' The lightning-protection flag and the Uess type 2 flag together pick one
                        ' of four BlitzschutzTyp values in getERPBlitzschutz.
                        spzeichnung.BlitzschutzTyp = getERPBlitzschutz(TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).BlitzschutzVorhanden, TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).UessTyp2)
                        spzeichnung.Dachart = getERPDachart(daecher_liste.Item(i).Dachart)

                        ' The sun incidence angle is only exported for flat roofs; for other roof
                        ' types the property keeps its default.
                        If spzeichnung.Dachart = Dachart.FLACHDACH Then
                            spzeichnung.Sonneneinfallswinkel_Flachdach = TryCast(daecher_liste.Item(i), Global.PVscout.Dachzeichnung.DatenDachzeichnung).SonnenEinfallwinkel_grad
                        End If
                        spzeichnung.Dacheindeckung = getERPDacheindeckung(daecher_liste.Item(i).Dacheindeckung)
                        spzeichnung.Dachkonstruktion = getERPDachkonstruktion(daecher_liste.Item(i).DachKonstruktion)

                        spzeichnung.Dachnotiz = daecher_liste.Item(i).DruckDatenDachNotizen

                        spzeichnung.Gestellsystemtyp = getERPGestellsystemtyp(daecher_liste.Item(i).Gestellsystem)

                        daecher(i) = spzeichnung
                    Next
                End If

                ' DachInfo is assigned only when the roof list is non-empty. With no roofs it
                ' stays at the default of the new object.
                Vellemex_projektdaten.DachInfo = daecher
            End If

            'gebe die artikel, die bestellt werden könnten, als Belegung aus
            Dim projektartikel As Galnelio.Stueckliste.BillOfMaterials = g_projekt.getStuecklisteBestellung
            ' The array stays Nothing when the bill of materials is Nothing or empty, and
            ' ArtikelListe is then set to Nothing.
            Dim std_projektartikel() As Artikel = Nothing

            'jetzt Projektartikel angeben
            If Not projektartikel Is Nothing AndAlso projektartikel.Count > 0 Then
                Array.Resize(std_projektartikel, projektartikel.Count)
                For i As Integer = 0 To projektartikel.Count - 1
                    Dim vellemexArtikel As New Artikel
                    vellemexArtikel.Anzahl = projektartikel.Items.Item(i).Anzahl
                    ' Following the XmlSerializer Specified pattern, Anzahl counts as present only
                    ' when above zero. A quantity of 0 or less is therefore left out of the XML
                    ' instead of being written.
                    If vellemexArtikel.Anzahl > 0 Then
                        vellemexArtikel.AnzahlSpecified = True
                    End If

                    ' The group comes from Stammdaten and is cast to the Vellemex Artikelgruppe
                    ' enum. ArtikelgruppeSpecified is set unconditionally, so the group is always
                    ' written.
                    vellemexArtikel.Artikelgruppe = CType(Stammdaten.getArtikelgruppe(projektartikel.Items.Item(i).Artikel), Artikelgruppe)
                    vellemexArtikel.ArtikelgruppeSpecified = True
                    vellemexArtikel.ERPArtikelnummer = Stammdaten.convertArtikelNr(projektartikel.Items.Item(i).Artikel.Artikelnummer)
                    vellemexArtikel.Value = projektartikel.Items.Item(i).Artikel.getBeschreibung1

                    std_projektartikel(i) = vellemexArtikel
                Next
            End If
            ' Articles keep the order and count of the bill of materials. Index i in the export is
            ' item i of the source.
            Vellemex_projektdaten.ArtikelListe = std_projektartikel

            ' This is written as XML. readProjektdatenVellemex reads the same type back with the
            ' ".solfx" extension.
            g_SerializerDatenbanken.startSerialize(Of Vellemex_Projekt)(p_Folder, Vellemex_projektdaten, Galnelio.Helper.XML.enumSerialisationType.Xml)
        End Sub


        ''' <summary>
        ''' Takes only the customer address, the project address, ProjektID and Projektname from a
        ''' read file into g_projekt, overwriting the current values. p_Projekt must be a
        ''' Vellemex_Projekt, or DirectCast throws InvalidCastException.
        ''' </summary>
        Public Sub setProjektdatenVellemex(p_Projekt As Object)
            ' A Nothing argument leaves g_projekt entirely unchanged, including not creating empty
            ' Kundendaten or Projektdaten.
            If p_Projekt Is Nothing Then Return
            ' Kundendaten must exist before setKundenAdresse, which writes into
            ' g_projekt.Kundendaten without checking. It is created even when the file has no
            ' customer address.
            If g_projekt.Kundendaten Is Nothing Then
                g_projekt.Kundendaten = New Galnelio.Kontakt.Kundendaten
            End If

            setKundenAdresse(DirectCast(p_Projekt, Vellemex_Projekt).KundenAdresseData)

            ' Projektdaten is likewise created first because setProjektAdresse assigns to it
            ' unconditionally. After this call both objects are never Nothing.
            If g_projekt.Projektdaten Is Nothing Then
                g_projekt.Projektdaten = New Galnelio.Kontakt.Projektdaten
            End If
            setProjektAdresse(DirectCast(p_Projekt, Vellemex_Projekt).ProjektID, DirectCast(p_Projekt, Vellemex_Projekt).Projektname, DirectCast(p_Projekt, Vellemex_Projekt).ProjektAdresseData)
        End Sub

        ''' <summary>
        ''' Overwrites every customer field, including with Nothing where the file has no value.
        ''' A file without KundenAdresse (a project with no customer data) leaves them unchanged.
        ''' </summary>
        Private Sub setKundenAdresse(p_KundenAdresse As Object)
            ' DirectCast of Nothing yields Nothing, so a file without a customer section reaches
            ' the early return instead of failing.
            Dim kundenAdr As KundenAdresse = DirectCast(p_KundenAdresse, KundenAdresse)
            If kundenAdr Is Nothing Then Return
            g_projekt.Kundendaten.Anrede = kundenAdr.KundenAdresseData.Anrede
            g_projekt.Kundendaten.Titel = kundenAdr.KundenAdresseData.Titel
            g_projekt.Kundendaten.VorName = kundenAdr.KundenAdresseData.Vorname
            g_projekt.Kundendaten.Name = kundenAdr.KundenAdresseData.Nachname
            g_projekt.Kundendaten.Strasse = kundenAdr.KundenAdresseData.Strasse
            g_projekt.Kundendaten.Postleitzahl = kundenAdr.KundenAdresseData.Postleitzahl
            g_projekt.Kundendaten.Ort = kundenAdr.KundenAdresseData.Ort
            g_projekt.Kundendaten.Telefon = kundenAdr.KundenAdresseData.Telefon
            g_projekt.Kundendaten.Land = kundenAdr.KundenAdresseData.Land
            g_projekt.Kundendaten.Mobil = kundenAdr.KundenAdresseData.Mobil
            g_projekt.Kundendaten.Fax = kundenAdr.KundenAdresseData.Fax
            g_projekt.Kundendaten.Email = kundenAdr.KundenAdresseData.Email
            ' Only the inner Adresse fields and the customer number are copied. Nachname maps back
            ' to Name, mirroring the export.
            g_projekt.Kundendaten.Kundennummer = kundenAdr.KundenNummer
        End Sub

        ''' <summary>
        ''' Overwrites the project fields in the same way. Without ProjektAdresse only ID and name
        ''' are set.
        ''' </summary>
        Private Sub setProjektAdresse(p_ProjektID As Object, p_Projektname As Object, p_ProjektAdresse As Object)

            ' ID and name are written before the address check, so they are replaced even when the
            ' file has no project address, possibly with Nothing.
            g_projekt.Projektdaten.ProjektID = p_ProjektID
            g_projekt.Projektdaten.Projektname = p_Projektname

            ' As in setKundenAdresse, a missing ProjektAdresse casts to Nothing and ends the
            ' method after ID and name.
            Dim projektAdr As ProjektAdresse = DirectCast(p_ProjektAdresse, ProjektAdresse)
            If projektAdr Is Nothing Then Return
            g_projekt.Projektdaten.Anrede = projektAdr.ProjektAdresseData.Anrede
            g_projekt.Projektdaten.Titel = projektAdr.ProjektAdresseData.Titel
            g_projekt.Projektdaten.Vorname = projektAdr.ProjektAdresseData.Vorname
            g_projekt.Projektdaten.Name = projektAdr.ProjektAdresseData.Nachname
            g_projekt.Projektdaten.Strasse = projektAdr.ProjektAdresseData.Strasse
            g_projekt.Projektdaten.Postleitzahl = projektAdr.ProjektAdresseData.Postleitzahl
            g_projekt.Projektdaten.Ort = projektAdr.ProjektAdresseData.Ort
            g_projekt.Projektdaten.Telefon = projektAdr.ProjektAdresseData.Telefon
            g_projekt.Projektdaten.Land = projektAdr.ProjektAdresseData.Land
            g_projekt.Projektdaten.Mobil = projektAdr.ProjektAdresseData.Mobil
            g_projekt.Projektdaten.Fax = projektAdr.ProjektAdresseData.Fax
            g_projekt.Projektdaten.Email = projektAdr.ProjektAdresseData.Email
            g_projekt.Projektdaten.Projektnummer = projektAdr.ProjektAdressNummer
            g_projekt.Projektdaten.Flurnummer = projektAdr.Flurnummer
            g_projekt.Projektdaten.GrundstueckBezeichnung = projektAdr.Grundstuecksbezeichnung

            ' A contact object is created if missing, so the split below always has a target.
            If g_projekt.Projektdaten.Ansprechpartner Is Nothing Then g_projekt.Projektdaten.Ansprechpartner = New Galnelio.Kontakt.Ansprechpartner
            'ansprechpartner KOmpoente
            If Not projektAdr.Ansprechpartner Is Nothing AndAlso projektAdr.Ansprechpartner.Split(New Char() {" "c}).Length > 1 Then
                ' The contact string is split on single spaces. Only the first two parts are used,
                ' first as VorName and second as NachName; for "A B C" this gives VorName "A" and
                ' NachName "B", and "C" is dropped.
                g_projekt.Projektdaten.Ansprechpartner.VorName = projektAdr.Ansprechpartner.Split(New Char() {" "c})(0)
                g_projekt.Projektdaten.Ansprechpartner.NachName = projektAdr.Ansprechpartner.Split(New Char() {" "c})(1)
            Else
                ' A single-word or Nothing contact goes entirely into NachName. VorName is not
                ' touched here, so an earlier first name stays.
                g_projekt.Projektdaten.Ansprechpartner.NachName = projektAdr.Ansprechpartner
            End If

        End Sub

#Region "Mapping"

        ''' <summary>
        ''' Maps the article's Galnelio unit to a Vellemex Einheit, with pieces as the fallback for
        ''' any unit not listed.
        ''' </summary>
        Private Function getEinheit(p_artikel) As Einheit
            Dim quellArtikel As Galnelio.Artikel.Artikel = p_artikel
            Select Case quellArtikel.Einheit
                Case Galnelio.Typ.Unit.STUECK : Return Einheit.UNIT_STUECK_LANG
                Case Galnelio.Typ.Unit.METER_KEINE_NKST : Return Einheit.UNIT_METER_LANG
                ' Meters are exported as one unit regardless of the number of decimal places the
                ' source unit carries.
                Case Galnelio.Typ.Unit.METER_EINE_NKST, Galnelio.Typ.Unit.METER_ZWEI_NKST, Galnelio.Typ.Unit.METER_DREI_NKST : Return Einheit.UNIT_METER_LANG
                Case Galnelio.Typ.Unit.STANGE : Return Einheit.UNIT_STANGE_LANG
                Case Else : Return Einheit.UNIT_STUECK_LANG
            End Select
        End Function

        ''' <summary>
        ''' Truth table: no protection and no Uess 2 gives KEIN_BLITZSCHUTZ; no protection with Uess
        ''' 2 gives BLITZSCHUTZ_TYP_2; protection with Uess 2 gives BLITZSCHUTZ_UESS_2; protection
        ''' alone gives BLITZSCHUTZ_UESS_1.
        ''' </summary>
        Private Function getERPBlitzschutz(p_BlitzschutzVorhanden As Boolean, p_Uess2 As Boolean) As BlitzschutzTyp
            If Not p_BlitzschutzVorhanden Then
                If p_Uess2 Then Return BlitzschutzTyp.BLITZSCHUTZ_TYP_2
                Return BlitzschutzTyp.KEIN_BLITZSCHUTZ
            End If
            If p_Uess2 Then Return BlitzschutzTyp.BLITZSCHUTZ_UESS_2
            Return BlitzschutzTyp.BLITZSCHUTZ_UESS_1
        End Function

        ''' <summary>
        ''' The argument is converted to Galnelio.Typ.Dachart first, so a numeric value outside the
        ''' listed members reaches Case Else.
        ''' </summary>
        Private Function getERPDachart(p_dachart) As Dachart
            Select Case CType(p_dachart, Galnelio.Typ.Dachart)

                Case Galnelio.Typ.Dachart.SATTELDACH : Return Dachart.SATTELDACH
                Case Galnelio.Typ.Dachart.WALMDACH : Return Dachart.WALMDACH
                Case Galnelio.Typ.Dachart.PULTDACH : Return Dachart.PULTDACH
                Case Galnelio.Typ.Dachart.KRUEPPELWALMDACH : Return Dachart.KRUEPPELWALMDACH
                Case Galnelio.Typ.Dachart.FLACHDACH : Return Dachart.FLACHDACH

                ' Any roof type without a Vellemex counterpart is exported as a gable roof.
                Case Else : Return Dachart.SATTELDACH
            End Select
        End Function

        ''' <summary>
        ''' Maps roof covering one to one where names match. BITUMENBAHN becomes BITUMEN and
        ''' NICHTBERUECKSICHTIGT becomes UNBEKANNT.
        ''' </summary>
        Private Function getERPDacheindeckung(p_dacheindeckung) As Dacheindeckung
            Select Case CType(p_dacheindeckung, Galnelio.Typ.Dacheindeckung)
                Case Galnelio.Typ.Dacheindeckung.BLECHFALZ : Return Dacheindeckung.BLECHFALZ
                Case Galnelio.Typ.Dacheindeckung.WELLETERNIT : Return Dacheindeckung.WELLETERNIT
                Case Galnelio.Typ.Dacheindeckung.SCHIEFER : Return Dacheindeckung.SCHIEFER

                Case Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ : Return Dacheindeckung.BIBERSCHWANZ
                Case Galnelio.Typ.Dacheindeckung.MOENCH_NONNE : Return Dacheindeckung.MOENCH_NONNE
                Case Galnelio.Typ.Dacheindeckung.BITUMENBAHN : Return Dacheindeckung.BITUMEN

                Case Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE : Return Dacheindeckung.ZIEGEL_DACHPFANNE
                Case Galnelio.Typ.Dacheindeckung.KALZIPDACH : Return Dacheindeckung.KALZIPDACH
                Case Galnelio.Typ.Dacheindeckung.TRAPEZBLECH : Return Dacheindeckung.TRAPEZBLECH
                Case Galnelio.Typ.Dacheindeckung.NICHTBERUECKSICHTIGT : Return Dacheindeckung.UNBEKANNT
                ' Unlisted coverings fall back to SCHIEFER, not to UNBEKANNT.
                Case Else : Return Dacheindeckung.SCHIEFER
            End Select
        End Function

        Private Function getERPDachkonstruktion(p_dachkonstruktion) As Dachkonstruktion
            Select Case CType(p_dachkonstruktion, Galnelio.Typ.Dachkonstruktion)
                Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH : Return Dachkonstruktion.PFETTENDACH
                Case Galnelio.Typ.Dachkonstruktion.BLECHDACH : Return Dachkonstruktion.BLECHDACH
                Case Galnelio.Typ.Dachkonstruktion.BETONDACH : Return Dachkonstruktion.BETONDACH
                Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH : Return Dachkonstruktion.SPARRENDACH
                ' Both batten variants collapse to the single DACHKONSTRUKTION_QUERLATTUNG value,
                ' so the distinction is lost in the export.
                Case Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG, _
                     Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_MITTELQUERLATTUNG
                    Return Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG
                Case Galnelio.Typ.Dachkonstruktion.UNBEKANNT : Return Dachkonstruktion.UNBEKANNT
                ' Unlisted constructions are exported as PFETTENDACH.
                Case Else : Return Dachkonstruktion.PFETTENDACH
            End Select
        End Function


        Private Function getERPGestellsystemtyp(iGestellsystem) As Gestellsystemtyp
            ' Select Case True tests the TypeOf conditions top to bottom and returns on the first
            ' match. If one listed class derives from another, the earlier case wins, so
            ' reordering can change the result.
            Select Case True
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.EinlagigMelvaTo : Return Gestellsystemtyp.GALNELIO_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.AufstaenderungMelvaTo : Return Gestellsystemtyp.GALNELIO_AUFSTAENDERUNG

                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem : Return Gestellsystemtyp.RALLATIX_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem : Return Gestellsystemtyp.RALLATIX_ZWEILAGIG
                ' The Rallatix insertion system shares the two-layer value with the two-layer
                ' clamp system.
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.RALLATIX.EinlegeSystem : Return Gestellsystemtyp.RALLATIX_ZWEILAGIG

                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGrid : Return Gestellsystemtyp.CALNOVIA_ALUGRID
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGrid100 : Return Gestellsystemtyp.CALNOVIA_ALUGRID_100
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGrid100Plus : Return Gestellsystemtyp.CALNOVIA_ALUGRID_100_PLUS
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.AluGridPlus : Return Gestellsystemtyp.CALNOVIA_ALUGRID_PLUS
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.Aufstaenderung : Return Gestellsystemtyp.CALNOVIA_AUFSTAENDERUNG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.FixZ : Return Gestellsystemtyp.CALNOVIA_FIXZ
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig : Return Gestellsystemtyp.CALNOVIA_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.SingleFix : Return Gestellsystemtyp.CALNOVIA_SINGLEFIX
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem : Return Gestellsystemtyp.CALNOVIA_ZWEILAGIG

                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Welvotia.Garleren : Return Gestellsystemtyp.WELVOTIA_GARLEREN

                ' Systems with no own entry in Gestellsystemtyp are all exported as
                ' GALNELIO_EINLAGIG, whatever their number of layers or their mounting.
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem : Return Gestellsystemtyp.GALNELIO_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem : Return Gestellsystemtyp.GALNELIO_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem : Return Gestellsystemtyp.GALNELIO_EINLAGIG

                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem : Return Gestellsystemtyp.GALNELIO_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem : Return Gestellsystemtyp.GALNELIO_EINLAGIG

                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.Aufstaenderung : Return Gestellsystemtyp.GALNELIO_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.AufstaenderungOstWest : Return Gestellsystemtyp.GALNELIO_EINLAGIG
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem : Return Gestellsystemtyp.GALNELIO_EINLAGIG
                ' There is no Case Else. An unmatched type, or Nothing, for which every TypeOf
                ' test is False, leaves the function without a Return, so it yields the default
                ' Gestellsystemtyp value, the member numbered 0.
                Case TypeOf iGestellsystem Is Global.PVscout.Gestellsystem.MiveTro.ZweilagigesKlemmsystem : Return Gestellsystemtyp.GALNELIO_EINLAGIG
            End Select
        End Function


#End Region

    End Module
End Namespace
