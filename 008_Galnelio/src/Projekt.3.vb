' Serializes a project into the body of its XML element as a flat run of child elements; the
' XmlSerializer infrastructure calling IXmlSerializable.WriteXml writes the surrounding element,
' so none is opened here. Nested objects are written by framing their own WriteXml between
' Helper.XML start and end calls, and Nothing members are skipped, so a reader must allow any of
' those elements to be missing. Scalar settings go through Helper.XML.ConvertToString and are
' written every time. The roof drawings are first copied into m_hashDatenDachzeichnung, keyed by
' ID, and that table is what the drawing section later enumerates. The shared global settings
' object has a flag switched on only for the length of its own WriteXml call.
Option Strict Off
Option Explicit On

Imports Galnelio
Imports System.Xml
Imports Microsoft.VisualBasic
Imports System.Linq
Imports System.Xml.Serialization

''' <summary>
''' Das Projekt Objekt wird verwendet um die Projektdatei oder Datenbank oder beides beinhaltet werden kann
''' </summary>
''' <remarks></remarks>
Partial Public Class Projekt : Implements IXmlSerializable

    ''' <summary>
    ''' Schreibt die Projektdaten in die Projektdatei
    ''' </summary>
    ''' <param name="writer"></param>
    ''' <remarks></remarks>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        ' Holds the location text written as Ort; it stays the empty string when there is no
        ' project data or no location.
        Dim b As String
        ' Enumerator over m_hashDatenDachzeichnung, used only in the roof drawing section.
        Dim g As IDictionaryEnumerator
        ' Only created when an imported load profile exists.
        Dim serializer As XmlSerializer
        ' Current key while the extra price rows are enumerated.
        Dim ExtraZeile As String

        '###########################
        ' Dachzeichnungen sammeln
        '###########################
        m_hashDatenDachzeichnung = New Hashtable(Me.Daecher.Count)
        ' Daecher must not be Nothing, because its Count is read above. Hashtable.Add throws
        ' ArgumentException on a repeated key, so two drawings with the same ID stop the whole
        ' call here, before the first element has been written.
        For Each c As Galnelio.Dachzeichnung.Data.Dachzeichnung In Me.Daecher
            m_hashDatenDachzeichnung.Add(c.ID, c)
        Next

        ' Date.Now is local time, and XmlDateTimeSerializationMode.Utc converts it to UTC, so the
        ' stored save time does not depend on the saving machine's time zone.
        writer.WriteElementString("Speicherdatum", XmlConvert.ToString(Date.Now, XmlDateTimeSerializationMode.Utc))

        '###########################
        ' Kopfdaten
        '###########################
        b = ""
        ' Three cases reach the file: with project data and a name, Projektname carries the name.
        ' With project data but no name, no Projektname element is written at all. Without project
        ' data, an empty Projektname is written.
        If m_Projektdaten IsNot Nothing Then
            If m_Projektdaten.Projektname IsNot Nothing Then
                writer.WriteElementString("Projektname", m_Projektdaten.Projektname)
            End If
            If m_Projektdaten.Ort IsNot Nothing Then
                ' CStr turns whatever Ort holds into text, so a non-empty location becomes the Ort
                ' element written below.
                b = CStr(m_Projektdaten.Ort)
            End If
        Else
            writer.WriteElementString("Projektname", "")
        End If

        ' When no location was found and project data exists, its Ort is set to the empty string.
        ' Saving therefore changes a Nothing location on the live object to "".
        If b = "" Then
            Dim standortListe As StandortListe = ModPVscout.g_StandortListe
            If m_Projektdaten IsNot Nothing Then
                m_Projektdaten.Ort = b
            End If
        End If
        ' Ort is always written, even when empty, unlike Projektname.
        writer.WriteElementString("Ort", b)

        ' PROJEKTKUNDEN
        If m_Kundendaten IsNot Nothing Then
            ' Only the formatted address block goes here. The full customer object is written
            ' separately under Kundendaten further down.
            writer.WriteElementString("Projektkunde", m_Kundendaten.ProjektkundeAdressBlock_Format_Serialize)
        Else
            writer.WriteElementString("Projektkunde", "")
        End If

        ' Programm
        Helper.XML.WriteStartElement(writer, "Programm")
        ' The Programm block records the running application's name, version and company and the
        ' OS version taken from the runtime, not values from the project.
        Helper.XML.WriteString(writer, "Programmname", Application.ProductName)
        Helper.XML.WriteString(writer, "Programmversion", Application.ProductVersion)
        Helper.XML.WriteString(writer, "Firma", Application.CompanyName)
        Helper.XML.WriteString(writer, "Betriebssystem", Environment.OSVersion.Version.ToString())
        Helper.XML.WriteEndElement(writer)

        ' Flush pushes everything written so far to the underlying output before a line break is
        ' added as whitespace ahead of the settings block.
        writer.Flush()
        writer.WriteWhitespace(Environment.NewLine)

        ' GLOBALE EINSTELLUNGEN 
        If ModPVscout.g_SettingsApplication IsNot Nothing Then
            ' Schreibe nur Einstellungen in Datei, die wirklich auch im Projekt benötigt werden.
            ModPVscout.g_SettingsApplication.s_WriteOnlySettingsForProjectFile = True
            ' The flag is set just before the settings write themselves and is reset right after.
            ' With no Try/Finally around the call, an exception from the settings' WriteXml leaves
            ' the flag True for every later use of the shared settings object.
            Helper.XML.WriteStartElement(writer, "GlobaleEinstellungen")
            ModPVscout.g_SettingsApplication.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
            ModPVscout.g_SettingsApplication.s_WriteOnlySettingsForProjectFile = False
        End If

        ' KUNDENDATEN
        If m_Kundendaten IsNot Nothing Then
            ' Full customer data, in addition to the address block already written as
            ' Projektkunde.
            Helper.XML.WriteStartElement(writer, "Kundendaten")
            m_Kundendaten.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' ANWENDERDATEN 
        If m_Anwenderdaten IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Anwenderdaten")
            m_Anwenderdaten.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' PROJEKTDATEN
        If m_Projektdaten IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Projektdaten")
            m_Projektdaten.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' DRUCKAUSWAHL
        If m_DruckAuswahl IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "DruckAuswahl")
            m_DruckAuswahl.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' VON HAND ERGAENZTE ARTIKEL
        If m_DiffStueckliste IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "DiffStueckliste")
            m_DiffStueckliste.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' AC ANSCHLUSSPLAN
        If m_ACAnschlussplan IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "ACAnschlussPlan")
            m_ACAnschlussplan.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' DACHZEICHNUNGEN
        If m_hashDatenDachzeichnung IsNot Nothing Then
            ' An empty roof list writes no DatenDachzeichnungParams element at all rather than an empty
            ' one.
            If m_hashDatenDachzeichnung.Count > 0 Then
                Helper.XML.WriteStartElement(writer, "DatenDachzeichnungParams")
                ' Hashtable enumeration does not follow insertion order, so the drawings can be
                ' written in a different order from Daecher.
                g = m_hashDatenDachzeichnung.GetEnumerator()
                While g.MoveNext()
                    Helper.XML.WriteStartElement(writer, "Data")
                    ' Each drawing writes its own content inside a Data element. The
                    ' surrounding DatenDachzeichnungParams element holds all of them.
                    CType(g.Value, Galnelio.Dachzeichnung.Data.Dachzeichnung).WriteXml(writer)
                    Helper.XML.WriteEndElement(writer)
                End While
                Helper.XML.WriteEndElement(writer)
            End If
        End If

        ' STANDORT
        If m_Standort IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Standort")
            m_Standort.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' FILTER
        If m_FilterWechselrichter IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "FilterWechselrichter")
            m_FilterWechselrichter.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' Written like the filters around it and skipped when Nothing.
        If m_ObrotorArtikelOptionen IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "ObrotorArtikelOptionen")
            m_ObrotorArtikelOptionen.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If m_FilterPVSpeicher IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "FilterPVSpeicher")
            m_FilterPVSpeicher.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' GEWÄHLTE ARTIKEL
        If m_GewaehlteWechselrichterArtikelnummern IsNot Nothing Then
            ' The list is written only when it has entries, so an empty list and Nothing produce
            ' the same file. The array goes straight under the project element with no wrapper
            ' element, unlike SchnellauslegungPVMArtNr below.
            If m_GewaehlteWechselrichterArtikelnummern.Count > 0 Then
                Galnelio.Helper.XML.WriteStringArray(writer, "GewaehlteWechselrichterArtikelnummern", m_GewaehlteWechselrichterArtikelnummern.ToArray())
            End If
        End If

        If m_GewaehltePVSpeicherArtikelnummern IsNot Nothing Then
            If m_GewaehltePVSpeicherArtikelnummern.Count > 0 Then
                ' Same rule as the inverter numbers: skipped when the list is Nothing or empty.
                Galnelio.Helper.XML.WriteStringArray(writer, "GewaehltePVSpeicherArtikelnummern", m_GewaehltePVSpeicherArtikelnummern.ToArray())
            End If
        End If

        ''''''''    
        ' KOMBINATIONEN 
        ''''''''
        If Not Me.m_kombination Is Nothing Then
            ' m_kombination is stored under the tag DCSchaltPlanHauptBetriebsmittelListe, not
            ' under a name derived from the field, and a reader has to look for that tag.
            Helper.XML.WriteStartElement(writer, "DCSchaltPlanHauptBetriebsmittelListe")
            Me.m_kombination.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If Not Me.m_kombinationListe Is Nothing Then
            Helper.XML.WriteStartElement(writer, "kombinationListe")
            Me.m_kombinationListe.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If Not Me.m_kombinationListeMitAkku Is Nothing Then
            Helper.XML.WriteStartElement(writer, "kombinationListeMitAkku")
            Me.m_kombinationListeMitAkku.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' AUSLEGUNGSVERHÄLTNIS
        Helper.XML.WriteString(writer, "AuslegungsverhaeltnisBeachten", Galnelio.Helper.XML.ConvertToString(Me.AuslegungsverhaeltnisBeachten))

        ' The design ratio settings are written every time, whether or not
        ' AuslegungsverhaeltnisBeachten is set, so their values survive while the check is
        ' switched off.
        Helper.XML.WriteString(writer, "Auslegungsverhaeltnis", Galnelio.Helper.XML.ConvertToString(Me.Auslegungsverhaeltnis))

        Helper.XML.WriteString(writer, "AuslegungsverhaeltnisAutomatisch", Galnelio.Helper.XML.ConvertToString(Me.AuslegungsverhaeltnisAutomatisch))

        ' INNERES AUSLEGUNGSVERHÄLTNIS 
        Helper.XML.WriteString(writer, "ManuellesAuslegungsverhaeltnis", Galnelio.Helper.XML.ConvertToString(Me.m_ManuellesAuslegungsveraheltnis))

        ' Minimales Auslegungsverhältnis
        Helper.XML.WriteString(writer, "MinAuslegungsverhaeltnis", Galnelio.Helper.XML.ConvertToString(Me.m_MinAuslegungsverhaeltnis))

        ' Maximales Auslegungsverhältnis
        Helper.XML.WriteString(writer, "MaxAuslegungsverhaeltnis", Galnelio.Helper.XML.ConvertToString(Me.m_MaxAuslegungsverhaeltnis))

        ' EINSPEISEBEGRENZUNG
        Helper.XML.WriteString(writer, "EinspeisebegrenzungAktiv", Galnelio.Helper.XML.ConvertToString(Me.EinspeisebegrenzungAktiv))

        ' The percentage and kW feed-in limits are both stored, whichever one is in use.
        Helper.XML.WriteString(writer, "Einspeisebegrenzung_Prozent", Galnelio.Helper.XML.ConvertToString(Me.Einspeisebegrenzung_Prozent))

        Helper.XML.WriteString(writer, "Einspeisebegrenzung_kW", Galnelio.Helper.XML.ConvertToString(Me.Einspeisebegrenzung_kW))

        Helper.XML.WriteString(writer, "BegrenzungEinspeisewirkleistungBeachten", Galnelio.Helper.XML.ConvertToString(Me.m_BegrenzungEinspeisewirkleistungBeachten))

        '
        'Modultemperatur manuell
        '
        Helper.XML.WriteString(writer, "ManuelleModulTemperatur", Galnelio.Helper.XML.ConvertToString(Me.m_ManuelleModulTemperatur))

        ' The manual module temperatures are always written, independent of
        ' ManuelleModulTemperatur.
        Helper.XML.WriteString(writer, "MinModulTemperaturUoc", Galnelio.Helper.XML.ConvertToString(Me.m_MinModulTemperaturUoc))

        Helper.XML.WriteString(writer, "MinModulTemperaturUmpp", Galnelio.Helper.XML.ConvertToString(Me.m_MinModulTemperaturUmpp))

        Helper.XML.WriteString(writer, "MaxModulTemperatur", Galnelio.Helper.XML.ConvertToString(Me.m_MaxModulTemperatur))

        ' WETTERDATEN
        If Me.Wetterdaten IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Wetterdaten")
            Me.Wetterdaten.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' The synthesized weather data has its own element and is written independently of the
        ' measured Wetterdaten above.
        If Me.WetterdatenSynthese IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "WetterdatenSynthese")
            Me.WetterdatenSynthese.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' LASTEN
        If Me.Lastberechnung IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Lastberechnung")
            Me.Lastberechnung.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' Statik and Auflastberechnung are written only when present, like Lastberechnung.
        If Me.Statik IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Statik")
            Me.Statik.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If Me.Auflastberechnung IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Auflastberechnung")
            Me.Auflastberechnung.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If Me.m_GelaendeKategorie IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "GelaendeKategorie")
            Me.m_GelaendeKategorie.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If Me.m_Windlastzone IsNot Nothing Then
            ' The tags WindLastzone and SchneeLastzone are capitalized differently from the field
            ' names, and a reader must match these exact spellings.
            Helper.XML.WriteStartElement(writer, "WindLastzone")
            Me.m_Windlastzone.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If Me.m_Schneelastzone IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "SchneeLastzone")
            Me.m_Schneelastzone.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' The user-entered height and manual wind speed are always written as converted scalars.
        Helper.XML.WriteString(writer, "BenutzerHNN_m", Galnelio.Helper.XML.ConvertToString(Me.m_BenutzerHNN_m))

        Helper.XML.WriteString(writer, "Windgeschwindigkeit_Manuell", Galnelio.Helper.XML.ConvertToString(Me.m_Windgeschwindigkeit_Manuell))

        '
        'Nur Zenlalio Artikel laden und anzeigen 
        '
        Helper.XML.WriteString(writer, "NurZenlalioArtikelAnzeigen", Galnelio.Helper.XML.ConvertToString(Me.m_NurZenlalioArtikelAnzeigen))

        '
        'SolarManager In Warenkorb
        '
        Helper.XML.WriteString(writer, "SolarManager_In_Warenkorb_legen", Galnelio.Helper.XML.ConvertToString(Me.m_SolarManager_In_Warenkorb_legen))

        ' Plain flag values. Each one is written whether it is set or not.
        Helper.XML.WriteString(writer, "NurStangenWareVerwenden", Galnelio.Helper.XML.ConvertToString(Me.m_NurStangenWareVerwenden))

        Helper.XML.WriteString(writer, "SolarManager_Anzahl_Stecker", Galnelio.Helper.XML.ConvertToString(Me.m_SolarManager_Anzahl_Stecker))

        ' Schneelast 
        Helper.XML.WriteString(writer, "SchneelastAmBoden_Manuell", Galnelio.Helper.XML.ConvertToString(Me.m_SchneelastAmBoden_Manuell))

        '
        'Lasteingabe manuell
        '
        Helper.XML.WriteString(writer, "LasteingabeManuell", Galnelio.Helper.XML.ConvertToString(Me.m_LasteingabeManuell))

        '
        'Norddeutsches Tiefland
        '
        Helper.XML.WriteString(writer, "NorddeutschesTiefland", Galnelio.Helper.XML.ConvertToString(Me.m_NorddeutschesTiefland))

        ' Only the Schnellauslegung flag is written here. The inverter and module choices of that
        ' mode follow near the end.
        Helper.XML.WriteString(writer, "Schnellauslegung", Galnelio.Helper.XML.ConvertToString(Me.m_Schnellauslegung))

        ''''''''''
        ' WIRTSCHAFTLICHKEIT 
        ''''''''''
        If Not Me.m_WirtProjekt Is Nothing Then
            Helper.XML.WriteStartElement(writer, "WirtProjekt")
            Me.m_WirtProjekt.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' MonitoringArtikel 
        If Me.m_SelectedMonitoringArtikel IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "SelectedMonitoringArtikel")
            Me.m_SelectedMonitoringArtikel.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' Länderfreigabe
        If Not Me.m_LaenderFreigabePraefix Is Nothing Then
            Helper.XML.WriteStartElement(writer, "LaenderFreigabePraefix")
            Me.m_LaenderFreigabePraefix.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' Orderdaten Dateiname 
        Helper.XML.WriteString(writer, "OrderDataDateiMitPfad", m_OrderDataDateiMitPfad)

        ' The three BenutzeUser flags are written one after another and are always present.
        Helper.XML.WriteString(writer, "BenutzeUserArtikelnummer", Galnelio.Helper.XML.ConvertToString(Me.m_BenutzeUserArtikelnummer))

        Helper.XML.WriteString(writer, "BenutzeUserHersteller", Galnelio.Helper.XML.ConvertToString(Me.m_BenutzeUserHersteller))

        Helper.XML.WriteString(writer, "BenutzeUserBeschreibung", Galnelio.Helper.XML.ConvertToString(Me.m_BenutzeUserBeschreibung))

        ' Eigene Seiten
        If Me.m_DruckdatenEigeneSeiten IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "DruckdatenEigeneSeiten")
            Me.m_DruckdatenEigeneSeiten.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ''''''''''
        ' LASTPROFIL 
        ''''''''''
        If Me.Lastprofil IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Lastprofil")
            Me.Lastprofil.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        If Me.LastprofilSpeicher IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "LastprofilSpeicher")
            Me.LastprofilSpeicher.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' Lastprofil TYP gewählt 
        Helper.XML.WriteString(writer, "Lastprofil_TypGewaehlt", Me.m_LastprofilTyp_Gewaehlt)

        ' Akku beachten 
        Helper.XML.WriteString(writer, "Verbrauch_Akku_Beachten", Galnelio.Helper.XML.ConvertToString(Me.m_Verbrauch_Akku_Beachten))

        ' Lastprofil Standard gewählt 
        Helper.XML.WriteString(writer, "Lastprofil_StandardGewaehlt", Me.m_Lastprofil_StandardGewaehlt)

        ' These load profile totals and ratios are always written. The two ratio values are
        ' documented above as lying between 0.0 and 1.0.
        Helper.XML.WriteString(writer, "LastProfil_Gesamtleistung_kWh", Galnelio.Helper.XML.ConvertToString(Me.m_Lastprofil_Gesamtleistung_kWh))

        ' Eigenverbrauch 
        Helper.XML.WriteString(writer, "Lastprofil_Eigenverbrauch", Galnelio.Helper.XML.ConvertToString(Me.m_Lastprofil_Eigenverbrauch))

        ' Lastprofil Eigenverbrauch als Wert von 0.0 bis 1.0
        Helper.XML.WriteString(writer, "Lastprofil_EigenverbrauchWert", Galnelio.Helper.XML.ConvertToString(m_Lastprofil_EigenverbrauchWert))

        ' Lastprofil Autarkiequote als Wert von 0.0 bis 1.0
        Helper.XML.WriteString(writer, "Lastprofil_AutarkiequoteWert", Galnelio.Helper.XML.ConvertToString(m_Lastprofil_AutarkiequoteWert))

        ' Like Lastprofil_TypGewaehlt, Lastprofil_StandardGewaehlt and LastprofilDaten, the data
        ' year is passed to WriteString as a string, without ConvertToString.
        Helper.XML.WriteString(writer, "Lastprofil_Datenjahr", Me.m_Lastprofil_Datenjahr)

        ' das gewählte synthetische Profil als XML-Text (LastprofilDaten), das getAktuellenLastgang auf den Jahresverbrauch skaliert
        Helper.XML.WriteString(writer, "LastprofilDaten", Me.LastprofilDaten)

        ' The path of the imported profile is stored next to the imported data, which is
        ' serialized in full just below.
        Helper.XML.WriteString(writer, "LastprofilImportedPfad", Me.m_LastprofilImportedPfad)

        ' this statement tells the serializer which class it should use
        ' to write the load profile data
        If Me.LastprofilImported IsNot Nothing Then
            ' A separate XmlSerializer for Lastprofil_Data writes the imported profile straight
            ' into the same writer. Its element name comes from that type's XML mapping, not from
            ' a Helper.XML wrapper, and nothing is written when there is no imported profile.
            serializer = New XmlSerializer(GetType(Berechnung.Elektrik.Lastprofil.Lastprofil_Data))
            serializer.Serialize(writer, Me.LastprofilImported)
        End If

        ''''''''''
        ' ERZEUGUNGSGANG 
        ''''''''''
        Helper.XML.WriteString(writer, "Erzeugunsgang_StandortID", Me.m_Erzeugunsgang_StandortID)

        ' The orientation, roof pitch and rated power of the generation curve are always written,
        ' next to its location ID above.
        Helper.XML.WriteString(writer, "Erzeugungsgang_Ausrichtung_Grad", Galnelio.Helper.XML.ConvertToString(Me.m_Erzeugungsgang_Ausrichtung_Grad))

        Helper.XML.WriteString(writer, "Erzeugungsgang_Dachneigung_Grad", Galnelio.Helper.XML.ConvertToString(Me.m_Erzeugungsgang_Dachneigung_Grad))

        Helper.XML.WriteString(writer, "Erzeugungsgang_Nennleistung_W", Galnelio.Helper.XML.ConvertToString(Me.m_Erzeugungsgang_Nennleistung_W))

        ' The module used for the generation curve is written only when one is set.
        If Me.m_Erzeugungsgang_PVModul IsNot Nothing Then
            Helper.XML.WriteStartElement(writer, "Erzeugungsgang_PVModul")
            Me.m_Erzeugungsgang_PVModul.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' Schritt 4 und 5 WR im PROJEKTDATEI Speichern
        If Me.m_SchnellauslegungWR IsNot Nothing Then
            ' The quick-design inverter is written only when present, with its own WriteXml inside
            ' the wrapper.
            Helper.XML.WriteStartElement(writer, "SchnellauslegungWR")
            Me.m_SchnellauslegungWR.WriteXml(writer)
            Helper.XML.WriteEndElement(writer)
        End If

        ' Schritt 4 und 5 PVMs im PROJEKTDATEI Speichern
        If Me.m_SchnellauslegungPVMArtNr IsNot Nothing Then
            ' Skipped when the list is Nothing or empty. When written, the array element sits
            ' inside a wrapper of the same name, so the tag SchnellauslegungPVMArtNr appears
            ' nested twice, unlike the chosen article numbers above.
            If Me.m_SchnellauslegungPVMArtNr.Count > 0 Then
                Helper.XML.WriteStartElement(writer, "SchnellauslegungPVMArtNr")
                Galnelio.Helper.XML.WriteStringArray(writer, "SchnellauslegungPVMArtNr", Me.m_SchnellauslegungPVMArtNr.ToArray())
                Helper.XML.WriteEndElement(writer)
            End If
        End If

        ' PREISKALKULATION
        Helper.XML.WriteString(writer, "Preiskalkulation_Aufschlag", Me.Preiskalkulation_Aufschlag.ToString())

        ' Both price values use ToString() rather than ConvertToString, so the current culture
        ' applies. If a value is fractional, 2.5 would be written as "2,5" under a German culture.
        Helper.XML.WriteString(writer, "Preiskalkulation_Rabatt", Me.Preiskalkulation_Rabatt.ToString())

        ' PREISKALKULATION ExtraZeilen
        Helper.XML.WriteStartElement(writer, "Preiskalkulation_ExtraZeilen")
        ' Rows are written as flat triplets with no element per row. A reader can only pair Nummer,
        ' Text and Einheit by their order. Index 0 of each entry is the text and index 1 (written
        ' as Einheit, the slot ReadXml fills at index 1) is the value.
        For Each ExtraZeile In Preiskalkulation_ExtraZeilen.Keys
            ' Keys are written in the order the collection enumerates them. Each entry must hold
            ' at least two elements, otherwise reading index 1 throws and the write stops part way
            ' through.
            Helper.XML.WriteString(writer, "Preiskalkulation_ExtraZeile_Nummer", ExtraZeile)
            Helper.XML.WriteString(writer, "Preiskalkulation_ExtraZeile_Text", Preiskalkulation_ExtraZeilen(ExtraZeile)(0))
            Helper.XML.WriteString(writer, "Preiskalkulation_ExtraZeile_Einheit", Preiskalkulation_ExtraZeilen(ExtraZeile)(1))
        Next
        ' The wrapper element is always written, so a project with no extra rows still gets an
        ' empty Preiskalkulation_ExtraZeilen element. Preiskalkulation_ExtraZeilen itself must not
        ' be Nothing.
        Helper.XML.WriteEndElement(writer)

    End Sub


End Class
