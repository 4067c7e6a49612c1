''' <summary>
''' Die Namen, unter denen die übrigen Dateien die Werte des Projekts lesen und setzen: jeder
''' führt auf den Wert, den das Projekt unter seinem eigenen Namen hält und speichert.
''' </summary>
Partial Public Class Projekt

#Region "Kunde und Projektdaten"

    ''' <summary>Der Kunde des Projekts (Kundendaten).</summary>
    Public Property HauptKunde() As Galnelio.Kontakt.Kundendaten
        Get
            Return m_Kundendaten
        End Get
        Set(value As Galnelio.Kontakt.Kundendaten)
            m_Kundendaten = value
        End Set
    End Property

    Public Function getKunde() As Galnelio.Kontakt.Kundendaten
        Return m_Kundendaten
    End Function

    ''' <summary>Der Name des Kunden; leer ohne Kundendaten.</summary>
    Public ReadOnly Property Kundenname() As String
        Get
            If m_Kundendaten Is Nothing Then Return String.Empty
            Return m_Kundendaten.Name
        End Get
    End Property

    ''' <summary>Der Projektname der Projektdaten; leer ohne Projektdaten.</summary>
    Public ReadOnly Property Projekttitel() As String
        Get
            If m_Projektdaten Is Nothing Then Return String.Empty
            Return m_Projektdaten.Projektname
        End Get
    End Property

    ''' <summary>Die ID der Projektdaten; leer ohne Projektdaten.</summary>
    Public ReadOnly Property ProjektID() As String
        Get
            If m_Projektdaten Is Nothing Then Return String.Empty
            Return m_Projektdaten.ProjektID
        End Get
    End Property

    ''' <summary>Die Projektdatei mit Pfad (getName, getProjektname, getPath).</summary>
    Public Function getName() As String
        Return ProjektdateiNameMitPfad
    End Function

    Public Function getProjektname() As String
        Return ProjektdateiNameMitPfad
    End Function

    Public Function getPath() As String
        Return ProjektdateiNameMitPfad
    End Function

    ''' <summary>Der Name des Projekts (setName); bis er gesetzt ist, die Projektdatei mit Pfad.</summary>
    Public ReadOnly Property Name() As String
        Get
            If String.IsNullOrEmpty(m_Name) Then Return ProjektdateiNameMitPfad
            Return m_Name
        End Get
    End Property

    Private m_Name As String

    Public Sub setName(ByVal p_Name As String)
        m_Name = p_Name
    End Sub

#End Region

#Region "Auslegung"

    ''' <summary>Die Auslegung des Projekts: die gehaltene Kombinationsliste (Kombination).</summary>
    Public Property Auslegung() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombination
        End Get
        Set(value As Galnelio.Auslegung.Kombination.DataList)
            m_kombination = value
        End Set
    End Property

    Public ReadOnly Property DataListKomponenten() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombination
        End Get
    End Property

    ''' <summary>Die Liste der Kombinationen, aus der die Auslegung gewählt wird (KombinationListe).</summary>
    Public ReadOnly Property ListeKombis() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombinationListe
        End Get
    End Property

    ''' <summary>Die Kombinationen zur Auswahl (KombinationListe) und die mit Speicher (KombinationListeMitAkku).</summary>
    ''' <summary>Die Auslegung (Kombination: die gewählte oder übernommene Kombination) unter dem Namen der Strangverschaltung, die ein
    ''' unverschaltetes Dach mit ihr verschaltet (die Liste zur Auswahl gab ihr deren erste Kombination).</summary>
    Public ReadOnly Property CollKombinationen() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombination
        End Get
    End Property

    ''' <summary>Die Kombinationen (KombinationListe) unter dem Namen der Speicherpräsentation.</summary>
    Public ReadOnly Property m_Kombinationen() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombinationListe
        End Get
    End Property

    Public Function getAuslegung() As Galnelio.Auslegung.Kombination.DataList
        Return m_kombination
    End Function

    Public Function getKombinationDataList() As Galnelio.Auslegung.Kombination.DataList
        Return m_kombination
    End Function

    Public Property Kombinationen() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombinationListe
        End Get
        Set(value As Galnelio.Auslegung.Kombination.DataList)
            m_kombinationListe = value
        End Set
    End Property

    Public Property AkkuKombinationen() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombinationListeMitAkku
        End Get
        Set(value As Galnelio.Auslegung.Kombination.DataList)
            m_kombinationListeMitAkku = value
        End Set
    End Property

    Public Property AuslegungsverhaeltnisManuell() As Boolean
        Get
            Return ManuellesAuslegungsveraheltnis
        End Get
        Set(value As Boolean)
            ManuellesAuslegungsveraheltnis = value
        End Set
    End Property

    Public ReadOnly Property MinAuslegungsverhaeltnis_prozent() As Decimal
        Get
            Return MinAuslegungsverhaeltnis
        End Get
    End Property

    Public ReadOnly Property MaxAuslegungsverhaeltnis_prozent() As Decimal
        Get
            Return MaxAuslegungsverhaeltnis
        End Get
    End Property

    Public ReadOnly Property TemperaturenManuell() As Boolean
        Get
            Return ManuelleModulTemperatur
        End Get
    End Property

    Public ReadOnly Property MaxTemperaturModul_grad() As Decimal
        Get
            Return MaxModulTemperatur
        End Get
    End Property

    Public ReadOnly Property MinTemperaturModulUoc_grad() As Decimal
        Get
            Return MinModulTemperaturUoc
        End Get
    End Property

    Public ReadOnly Property MinTemperaturModulUmpp_grad() As Decimal
        Get
            Return MinModulTemperaturUmpp
        End Get
    End Property

    Public Property LeistungsfaktorCosPhi() As Decimal
        Get
            Return Leistungsfaktor_CosPhi
        End Get
        Set(value As Decimal)
            Leistungsfaktor_CosPhi = value
        End Set
    End Property

#End Region

#Region "Standort und Lasten"

    ''' <summary>Die Geodaten des Projekts: sein Standort (Geobreite ...).</summary>
    Public ReadOnly Property Geodaten() As Galnelio.Standort.Standort
        Get
            Return Standort
        End Get
    End Property

    ''' <summary>Die vom Anwender gewählten Zonen der Standortmaske: die Zonen des Projekts.</summary>
    Public Property BenutzerWindlastzone() As Galnelio.Standort.Typ.Windlastzone
        Get
            Return Windlastzone
        End Get
        Set(value As Galnelio.Standort.Typ.Windlastzone)
            Windlastzone = value
        End Set
    End Property

    Public Property BenutzerSchneelastzone() As Galnelio.Standort.Typ.Schneelastzone
        Get
            Return Schneelastzone
        End Get
        Set(value As Galnelio.Standort.Typ.Schneelastzone)
            Schneelastzone = value
        End Set
    End Property

    Public Property Tiefland() As Boolean
        Get
            Return NorddeutschesTiefland
        End Get
        Set(value As Boolean)
            NorddeutschesTiefland = value
        End Set
    End Property

    Public Property Kuestenabstand() As Decimal
        Get
            Return AbstandZurMeeresKueste_km
        End Get
        Set(value As Decimal)
            AbstandZurMeeresKueste_km = value
        End Set
    End Property

    Public Property Stadtabstand() As Decimal
        Get
            Return AbstandStadtrand_km
        End Get
        Set(value As Decimal)
            AbstandStadtrand_km = value
        End Set
    End Property

    ''' <summary>Schnee- und Windlast von Hand eingegeben (LasteingabeManuell).</summary>
    ''' <summary>Ob Schnee- und Windlast von Hand eingegeben sind (LasteingabeManuell), unter den Namen der Standortmaske und der Gestellsysteme.</summary>
    Public ReadOnly Property LastenManuell() As Boolean
        Get
            Return LasteingabeManuell
        End Get
    End Property

    Public Sub setManuelleLasteingabe(ByVal p_Manuell As Boolean)
        LasteingabeManuell = p_Manuell
    End Sub

    ''' <summary>Der Standort des Projekts und der Lieferant seiner Wetterdaten.</summary>
    Public Sub setAktuellenstandort(ByVal p_Standort As Galnelio.Standort.Standort)
        Standort = p_Standort
    End Sub

    Public Sub setLieferant(ByVal p_Lieferant As Galnelio.Standort.Typ.Lieferant)
        If Standort IsNot Nothing Then Standort.Lieferant = p_Lieferant
    End Sub

    Public Property Useschneewindeingeben() As Boolean
        Get
            Return LasteingabeManuell
        End Get
        Set(value As Boolean)
            LasteingabeManuell = value
        End Set
    End Property

    Public Property Schneelast() As Decimal
        Get
            Return SchneelastAmBoden_Manuell
        End Get
        Set(value As Decimal)
            SchneelastAmBoden_Manuell = value
        End Set
    End Property

    Public Property Windlast() As Decimal
        Get
            Return Windgeschwindigkeit_Manuell
        End Get
        Set(value As Decimal)
            Windgeschwindigkeit_Manuell = value
        End Set
    End Property

#End Region

#Region "Dächer und Stückliste"

    ''' <summary>Die Dächer des Projekts (Daecherliste).</summary>
    Public ReadOnly Property Dachzeichnungen() As DaecherListe
        Get
            Return Daecherliste
        End Get
    End Property

    ''' <summary>Ob das Projekt eine Dachzeichnung hat.</summary>
    Public ReadOnly Property istDachzeichnung() As Boolean
        Get
            Return Daecherliste.Count > 0
        End Get
    End Property

    Public Function getDaecher() As DaecherListe
        Return Daecherliste
    End Function

    Public ReadOnly Property DachListe() As DaecherListe
        Get
            Return Daecherliste
        End Get
    End Property

    Public ReadOnly Property Stückliste() As Galnelio.Stueckliste.BillOfMaterialsListe
        Get
            Return StueckListe
        End Get
    End Property

    Public ReadOnly Property Stuecklisten() As Galnelio.Stueckliste.BillOfMaterialsListe
        Get
            Return StueckListe
        End Get
    End Property

    Public Function getStueckliste() As Galnelio.Stueckliste.BillOfMaterialsListe
        Return StueckListe
    End Function

    ''' <summary>Die Stückliste des Projekts über Dach und Feld (-1: alle), wie getGesamteStueckliste.</summary>
    Public Function GetBillOfMaterials(Optional ByVal p_DachID As Integer = -1, Optional ByVal p_FeldID As Integer = -1, Optional ByVal p_NeuBerechnen As Boolean = False) As Galnelio.Stueckliste.BillOfMaterials
        Return getGesamteStueckliste(p_DachID, p_FeldID, p_NeuBerechnen)
    End Function

#End Region

#Region "Werte der Projektdatei"

    ''' <summary>Ob das Projekt seit dem Anlegen, Laden oder Speichern geändert wurde (ein neues gilt als ungeändert).</summary>
    Public Property Geaendert As Boolean

    ''' <summary>Neigung und Ausrichtung des Dachs, wie ReadXml sie aus der Projektdatei liest.</summary>
    Public Property Dachneigung_Grad As Decimal
    Public Property Dachausrichtung_Grad As Decimal

    ''' <summary>
    ''' Berechnungsdaten, die WriteXml mitschreibt, wenn sie gesetzt sind (jede schreibt sich selbst).
    ''' </summary>
    Public Property Wetterdaten As System.Xml.Serialization.IXmlSerializable
    Public Property WetterdatenSynthese As System.Xml.Serialization.IXmlSerializable
    Public Property Lastberechnung As System.Xml.Serialization.IXmlSerializable
    Public Property Statik As System.Xml.Serialization.IXmlSerializable
    Public Property Auflastberechnung As System.Xml.Serialization.IXmlSerializable
    Public Property Lastprofil As System.Xml.Serialization.IXmlSerializable
    Public Property LastprofilSpeicher As System.Xml.Serialization.IXmlSerializable

#End Region

#Region "Werte unter den Namen von Projekt.6"

    ''' <summary>Der Leistungsfaktor (cos phi) und ob er gesetzt ist: m_Leistungsfaktor_CosPhi(_checked).</summary>
    Private ReadOnly Property hasLeistungs_Faktor() As Boolean
        Get
            Return m_Leistungsfaktor_CosPhi_checked
        End Get
    End Property

    Private ReadOnly Property m_Leistungs_Faktor() As Decimal
        Get
            Return m_Leistungsfaktor_CosPhi
        End Get
    End Property

    ''' <summary>Der Standort und die vom Anwender gesetzte Höhe (m_BenutzerHNN_m, ungesetzt -40000), aus denen getHNN_m die Höhe nimmt.</summary>
    Private ReadOnly Property m_ortsangabe() As Galnelio.Standort.Standort
        Get
            Return m_Standort
        End Get
    End Property

    Private ReadOnly Property m_HNN_m() As Decimal
        Get
            Return m_BenutzerHNN_m
        End Get
    End Property

    ''' <summary>Die vom Anwender gesetzte Höhe (ungesetzt -40000).</summary>
    Public ReadOnly Property HNN() As Decimal
        Get
            Return m_BenutzerHNN_m
        End Get
    End Property

    ''' <summary>Setzt die vom Anwender gesetzte Höhe (BenutzerHNN_m).</summary>
    Public Sub setERstelltHNN(ByVal p_Hnn As Decimal)
        m_BenutzerHNN_m = p_Hnn
    End Sub

    ''' <summary>Die Programmversion, mit der die Projektdatei geschrieben wurde.</summary>
    Private ReadOnly Property Projektdateiversion() As System.Version
        Get
            Return m_ProductVersion
        End Get
    End Property

#End Region

#Region "Lastprofil"

    ''' <summary>Die Art des gewählten Lastprofils (der Name eines LastgangTyp, Lastprofil_TypGewaehlt).</summary>
    Public Property Lastgangtyp() As String
        Get
            Return m_LastprofilTyp_Gewaehlt
        End Get
        Set(value As String)
            m_LastprofilTyp_Gewaehlt = value
        End Set
    End Property

    Public Function getLastgangTyp() As String
        Return m_LastprofilTyp_Gewaehlt
    End Function

    Public Sub setLastgangTyp(ByVal p_LastgangTyp As String)
        m_LastprofilTyp_Gewaehlt = p_LastgangTyp
    End Sub

    ''' <summary>Der Lastgang des Projekts (Lastprofil, sonst der importierte), wie die Speicherberechnung ihn liest.</summary>
    Public Function getAktuellenLastgang() As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
        Return If(TryCast(Lastprofil, Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data), m_LastprofilImported)
    End Function

    Public ReadOnly Property Lastgang_Typ() As String
        Get
            Return m_LastprofilTyp_Gewaehlt
        End Get
    End Property

    Public ReadOnly Property Lastgangprofil() As String
        Get
            Return m_LastprofilTyp_Gewaehlt
        End Get
    End Property

    ''' <summary>Der Jahresverbrauch (kWh) des Lastprofils, Lastprofil_Gesamtleistung_kWh.</summary>
    Public ReadOnly Property Jahresverbrauch() As Decimal
        Get
            Return m_Lastprofil_Gesamtleistung_kWh
        End Get
    End Property

    ''' <summary>Ob ein Lastprofil gewählt ist (Lastprofil_TypGewaehlt nicht leer).</summary>
    Public ReadOnly Property avblLastprofile() As Boolean
        Get
            Return Not String.IsNullOrEmpty(m_LastprofilTyp_Gewaehlt)
        End Get
    End Property

    ''' <summary>
    ''' Die Art des gewählten Lastprofils als Name der Aufzählung, zum Vergleich mit der gefragten
    ''' Art p_Typ; ohne gewähltes Profil der Name von LastgangTyp.Keiner.
    ''' </summary>
    Public Function ltpType(ByVal p_Typ As Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp) As String
        If String.IsNullOrEmpty(m_LastprofilTyp_Gewaehlt) Then
            Return Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Keiner.ToString()
        End If
        Return m_LastprofilTyp_Gewaehlt
    End Function

#End Region

#Region "Speicher"

    ''' <summary>Der Filter der Speicherauswahl (FilterPVSpeicher).</summary>
    Public Property PVSpeicherFilter() As Galnelio.PVGenerator.FilterPVSpeicher
        Get
            Return FilterPVSpeicher
        End Get
        Set(value As Galnelio.PVGenerator.FilterPVSpeicher)
            FilterPVSpeicher = value
        End Set
    End Property

#End Region

#Region "Preiskalkulation"

    ''' <summary>Der Zuschlag der Preiskalkulation in Prozent: der Zuschlag der Projektdaten (tbZuschlag der Seite
    ''' Projektdaten, den auch der Ausdruck auf die Artikelpreise legt); Nothing ohne Projektdaten.</summary>
    Public ReadOnly Property Preiskalkulation_Zuschlag() As Object
        Get
            If Projektdaten Is Nothing Then Return Nothing
            Return Projektdaten.Zuschlag
        End Get
    End Property

#End Region

#Region "Wirtschaftlichkeit"

    ''' <summary>Die Wirtschaftlichkeitsdaten des Projekts (Wirtschaftlichkeit).</summary>
    Public Function getWirtschaftlichkeit() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Return Wirtschaftlichkeit
    End Function

    Public Sub setWirtschaftlichkeit(ByVal p_Wirtschaftlichkeit As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
        Wirtschaftlichkeit = p_Wirtschaftlichkeit
    End Sub

    ''' <summary>Die Wirtschaftlichkeitsdaten, wie der Wirtschaftlichkeitsdialog sie speichert.</summary>
    Public Sub setIstWirtProjekt(ByVal p_WirtProjekt As Object)
        Wirtschaftlichkeit = CType(p_WirtProjekt, Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
    End Sub

    ''' <summary>Die Wirtschaftlichkeitsdaten des Projekts (Wirtschaftlichkeit), wie die Wirtschaftlichkeitsseite sie liest und speichert.</summary>
    Public Property Wirtschaftlichkeitsdaten() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Get
            Return Wirtschaftlichkeit
        End Get
        Set(value As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            Wirtschaftlichkeit = value
        End Set
    End Property

    ''' <summary>
    ''' Der Strompreis des Netzbezugs in ct/kWh, aus den Wirtschaftlichkeitsdaten (Eigenstromnutzung,
    ''' in Euro/kWh); ohne Wirtschaftlichkeitsdaten deren Vorgabe.
    ''' </summary>
    Public Function getStrompreis() As Decimal
        Return getWirtschaftlichkeitOderVorgabe().getStrom().KostenNetzbezugsstrom * 100D
    End Function

    ''' <summary>Die Einspeisevergütung in ct/kWh, aus den Wirtschaftlichkeitsdaten (manuelle Vergütung der Projektdaten, in Euro/kWh).</summary>
    Public Function getEinspeiseverguetung() As Decimal
        Return getWirtschaftlichkeitOderVorgabe().SolarCheckBasisdaten.EinspeiseverguetungManuell * 100D
    End Function

    ''' <summary>True, wenn der Strom ganz eingespeist wird: die Wirtschaftlichkeitsdaten sehen keinen Direktverbrauch vor.</summary>
    Public Function getIstVolleinspeisung() As Boolean
        Return Not getWirtschaftlichkeitOderVorgabe().getStrom().Direktverbrauch
    End Function

    Private Function getWirtschaftlichkeitOderVorgabe() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        If Wirtschaftlichkeit Is Nothing Then Return New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Return Wirtschaftlichkeit
    End Function

    ''' <summary>
    ''' Das Einspeisemanagement des Projekts: ob die Einspeisung begrenzt wird
    ''' (EinspeisebegrenzungAktiv) und nach welcher Regel (die Einspeiseregelung, wie die Einstellungen
    ''' der Auslegung sie aus dem Wechselrichterfilter lesen).
    ''' </summary>
    Public Class EinspeisemanagementDaten

        Private ReadOnly m_Projekt As Projekt

        Public Sub New(ByVal p_Projekt As Projekt)
            m_Projekt = p_Projekt
        End Sub

        Public ReadOnly Property Aktiv As Boolean
            Get
                Return m_Projekt.EinspeisebegrenzungAktiv
            End Get
        End Property

        ''' <summary>Die Einspeiseregelung; Nothing ohne Wechselrichterfilter.</summary>
        Public ReadOnly Property Einspeiseregelung As Galnelio.Typ.Einspeiseregelung
            Get
                Return m_Projekt.Einstellungen.Einspeiseregelung
            End Get
        End Property

        ''' <summary>Die Einspeiseregelung für Anzeige und Druck; keine, wenn keine gewählt ist.</summary>
        Public ReadOnly Property Regelung As Galnelio.Typ.Einspeiseregelung
            Get
                If Einspeiseregelung Is Nothing Then Return Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG
                Return Einspeiseregelung
            End Get
        End Property

    End Class

    Public ReadOnly Property Einspeisemanagement As EinspeisemanagementDaten
        Get
            Return New EinspeisemanagementDaten(Me)
        End Get
    End Property

#End Region

#Region "AC-Anschlussplan"

    ''' <summary>
    ''' Die Wechselrichter und Unterverteilungen des AC-Anschlussplans über ihre ID, ihre Zahl, die
    ''' Hauptleitung (Hauptverteilung) und die Zählerleitung (Messung), unter den Namen, unter denen
    ''' ModPVscout den Plan des Projekts bearbeitet.
    ''' </summary>
    Public Function getWechselrichterItemByID(ByVal p_ID As Integer) As Galnelio.ACAnschlussPlan.ItemWechselrichter
        Return m_ACAnschlussplan.getACAnschlussPlanItemWechselrichterByID(p_ID)
    End Function

    Public Function getUnterverteilungByID(ByVal p_ID As Integer) As Galnelio.ACAnschlussPlan.ItemUnterverteilung
        Return m_ACAnschlussplan.getACAnschlussPlanItemUnterverteilungByID(p_ID)
    End Function

    Public Sub addUnterverteilung(ByVal p_Unterverteilung As Galnelio.ACAnschlussPlan.ItemUnterverteilung)
        m_ACAnschlussplan.addACAnschlussPlanUnterverteilungItem(p_Unterverteilung)
    End Sub

    ''' <summary>Entfernt die Unterverteilung an der Stelle p_ID der Liste (die IDs sind die Stellen).</summary>
    Public Sub removeUnterverteilungByID(ByVal p_ID As Integer)
        m_ACAnschlussplan.removeLastACAnschlussPlanUnterverteilungItem(p_ID)
    End Sub

    Public Function getAnzahlUV() As Integer
        Return m_ACAnschlussplan.maxAnzahlUnterverteilungen
    End Function

    Public Sub setAnzahlUV(ByVal p_AnzahlUV As Integer)
        m_ACAnschlussplan.maxAnzahlUnterverteilungen = p_AnzahlUV
    End Sub

    Public Function getHauptverteilung() As Galnelio.ACAnschlussPlan.ItemHauptleitung
        Return m_ACAnschlussplan.Hauptleitung
    End Function

    Public Function getMessung() As Galnelio.ACAnschlussPlan.ItemZaehlerleitung
        Return m_ACAnschlussplan.Zaehlerleitung
    End Function

#End Region

#Region "Auslegungsgrenzen"

    ''' <summary>
    ''' Die Auslegungsgrenzen des Projekts, die der Dialog der Auslegungsgrenzen (Wechselrichterfilter)
    ''' zeigt und nach OK zurückschreibt (gehalten).
    ''' </summary>
    Public Property Auslegungsfaktor_UEberschreitung_beruecksichtigen As Boolean
    Public Property Auslegungsfaktor_NennLeistungWr_pro_kWp As Decimal
    Public Property Auslegungsfaktor_kVA_pro_kWp As Decimal
    Public Property WR_Effizienz_erfordert_mehr_WR_Leistung_als_PV_Anlage As Boolean
    Public Property Pv_Anlage_groesser_Trager_Leistung_verboten As Boolean
    Public Property Ueberlastfaktor_kurzzeitig_WR_Nennleistung_zu_Erreichung_PV_Anl_Nennleist As Decimal
    Public Property Faktor_Zusammenfasssung_AC_Kabel As Decimal
    Public Property Einspeiseregelung_UeberlastBeruecksichtigen As Boolean
    Public Property Einspeiseregelung_MaxReductionTime As Decimal
    Public Property WR_Bevorzugen_Faktor_Ausnutzung_Trafoleistung As Decimal
    Public Property WR_Bevorzugen_SuchFaktorSchrittweite_Einstellbedarf_WR_fuer_Trafoausnutzung As Decimal
    Public Property WR_Bevorzugen_Faktor_Ueberschreitung_Trafoa_zu_PV As Decimal
    Public Property Auslegungsokorrigierer2_auslegungsdiff_faktor As Decimal
    Public Property Auslegungsokorrigierer2_aufrunden_faktor As Decimal

#End Region

#Region "Kennwerte unter weiteren Namen"

    ''' <summary>Die Zahl der Module aller Dächer (AnzahlModuleInDaecherliste).</summary>
    Public ReadOnly Property AnzahlModule() As Integer
        Get
            Return AnzahlModuleInDaecherliste
        End Get
    End Property

    ''' <summary>Die Anlagenleistung in kWp (Anlagenleistung_kWp), unter den Namen der Filter, Ausdrucke und Prüfungen.</summary>
    Public ReadOnly Property Anlagengroesse_kWp() As Double
        Get
            Return Anlagenleistung_kWp
        End Get
    End Property

    Public ReadOnly Property Anlagengroesse() As Double
        Get
            Return Anlagenleistung_kWp
        End Get
    End Property

    Public ReadOnly Property Gesamtleistung() As Double
        Get
            Return Anlagenleistung_kWp
        End Get
    End Property

    Public ReadOnly Property PV_Anlage_Leistung_kWp() As Double
        Get
            Return Anlagenleistung_kWp
        End Get
    End Property

    ''' <summary>Der AC-Anschlussplan (ACAnschlussplan).</summary>
    Public ReadOnly Property AnschlussplanAC() As Galnelio.ACAnschlussPlan.ACAnschlussPlan
        Get
            Return m_ACAnschlussplan
        End Get
    End Property

    ''' <summary>Die Modultemperaturen der Auslegung: die niedrigste (für die Leerlaufspannung) und die höchste.</summary>
    Public ReadOnly Property TemperaturMin() As Decimal
        Get
            Return MinTemperaturModulUoc_grad
        End Get
    End Property

    Public ReadOnly Property TemperaturMax() As Decimal
        Get
            Return MaxTemperaturModul_grad
        End Get
    End Property

    ''' <summary>Ob Schnee- und Windlast vorgegeben (von Hand eingegeben) sind, und die vorgegebenen Lasten in kN/m².</summary>
    Public ReadOnly Property LastenVorgegeben() As Boolean
        Get
            Return LasteingabeManuell
        End Get
    End Property

    Public ReadOnly Property Schneelast_kN_m2() As Decimal
        Get
            Return Schneelast
        End Get
    End Property

    Public ReadOnly Property Windlast_kN_m2() As Decimal
        Get
            Return Windlast
        End Get
    End Property

    ''' <summary>Der Hauptkunde des Projekts (HauptKunde), wie Equals ihn vergleicht.</summary>
    Public ReadOnly Property Kunde() As Galnelio.Kontakt.Kundendaten
        Get
            Return HauptKunde
        End Get
    End Property

    ''' <summary>Die Bezeichnung des Zielstandorts, wie die Standortwahl sie setzt (gehalten).</summary>
    Public Property StandortBezeichnung As String

#End Region

#Region "Namen der Bildschirme, Auslegung und Ausdrucke"

    ''' <summary>Der AC-Anschlussplan des Projekts (wie der Ausdruck des AC-Plans ihn liest).</summary>
    Public ReadOnly Property Ts() As Galnelio.ACAnschlussPlan.ACAnschlussPlan
        Get
            Return m_ACAnschlussplan
        End Get
    End Property

    ''' <summary>Die Adresse des Standorts (Land, Bundesland).</summary>
    Public ReadOnly Property Adresse() As Galnelio.Standort.Standort
        Get
            Return m_Standort
        End Get
    End Property

    ''' <summary>Die Dächer des Projekts unter den Namen, unter denen die Screens sie lesen.</summary>
    Public ReadOnly Property listeDaecher() As DaecherListe
        Get
            Return Daecherliste
        End Get
    End Property

    Public ReadOnly Property Dachflaechen() As DaecherListe
        Get
            Return Daecherliste
        End Get
    End Property

    ''' <summary>Die Verwaltung der Dächer (IstAktiv, Uebernehmen): die Dachliste des Projekts.</summary>
    Public ReadOnly Property Dachverwaltung() As DaecherListe
        Get
            Return Daecherliste
        End Get
    End Property

    Public ReadOnly Property UmrisseDachflaechen() As DaecherListe
        Get
            Return Daecherliste
        End Get
    End Property

    ''' <summary>Der Name der gewählten Lastgangart (Lastgangtyp).</summary>
    Public Property LastgangName() As String
        Get
            Return m_LastprofilTyp_Gewaehlt
        End Get
        Set(value As String)
            m_LastprofilTyp_Gewaehlt = value
        End Set
    End Property

    Public ReadOnly Property Lastgang() As String
        Get
            Return m_LastprofilTyp_Gewaehlt
        End Get
    End Property

    Public ReadOnly Property BerechnungsTyp() As String
        Get
            Return m_LastprofilTyp_Gewaehlt
        End Get
    End Property

    ''' <summary>Der Jahresstromverbrauch in kWh (Jahresverbrauch).</summary>
    Public ReadOnly Property Stromverbrauch() As Decimal
        Get
            Return m_Lastprofil_Gesamtleistung_kWh
        End Get
    End Property

    ''' <summary>Die Nennleistung der Anlage in kWp (Anlagenleistung_kWp).</summary>
    Public ReadOnly Property GesamtNennleistungkWp() As Double
        Get
            Return Anlagenleistung_kWp
        End Get
    End Property

    Public ReadOnly Property Anlagenleistung() As Double
        Get
            Return Anlagenleistung_kWp
        End Get
    End Property

    ''' <summary>Die DC-Leistung der Anlage in kWp (Anlagenleistung_kWp: die Module aller Dächer).</summary>
    Public Function getDcAnlagengroesse() As Double
        Return Anlagenleistung_kWp
    End Function

    Public Function getAnzahlModule() As Integer
        Return AnzahlModule
    End Function

    ''' <summary>Die Hauptversion der Programmversion, mit der die Projektdatei geschrieben ist (0 ohne).</summary>
    Public ReadOnly Property Version() As Double
        Get
            If m_ProductVersion Is Nothing Then Return 0
            Return m_ProductVersion.Major
        End Get
    End Property

    ''' <summary>Der Haken "Netzsicherheitsreserve beachten" des Wechselrichterfilters.</summary>
    Public Property NSRBeachten() As Boolean
        Get
            If m_FilterWechselrichter Is Nothing Then Return False
            Return m_FilterWechselrichter.NSRBeachten
        End Get
        Set(value As Boolean)
            If m_FilterWechselrichter Is Nothing Then m_FilterWechselrichter = New Galnelio.PVGenerator.FilterWechselrichter
            m_FilterWechselrichter.NSRBeachten = value
        End Set
    End Property

    ''' <summary>Die Einspeiseregelung des Wechselrichterfilters (Nothing ohne Filter).</summary>
    Public ReadOnly Property einspeiseregelung() As Galnelio.Typ.Einspeiseregelung
        Get
            If m_FilterWechselrichter Is Nothing Then Return Nothing
            Return m_FilterWechselrichter.Einspeiseregelung
        End Get
    End Property

    ''' <summary>Eigenverbrauch und Autarkie, wie sie im Lastprofil vorgegeben sind.</summary>
    Public ReadOnly Property ErlaubtEigenverbrauch() As Boolean
        Get
            Return m_Lastprofil_Eigenverbrauch
        End Get
    End Property

    Public ReadOnly Property EigenverbrauchVorgeben() As Boolean
        Get
            Return m_Lastprofil_Eigenverbrauch
        End Get
    End Property

    Public ReadOnly Property EigenverbrauchVorgabe() As Decimal
        Get
            Return m_Lastprofil_EigenverbrauchWert
        End Get
    End Property

    Public ReadOnly Property AutarkieVorgabe() As Decimal
        Get
            Return m_Lastprofil_AutarkiequoteWert
        End Get
    End Property

    Public ReadOnly Property Autarkiewunsch() As Decimal
        Get
            Return m_Lastprofil_AutarkiequoteWert
        End Get
    End Property

    Public ReadOnly Property Autarkiequote() As Decimal
        Get
            Return m_Lastprofil_AutarkiequoteWert
        End Get
    End Property

    ''' <summary>Die Performance Ratio in Prozent (PerformanceRatio ist der Faktor).</summary>
    Public ReadOnly Property PR() As Decimal
        Get
            Return PerformanceRatio * 100D
        End Get
    End Property

    ''' <summary>Blindleistung: der Leistungsfaktor cos phi und ob er gesetzt ist.</summary>
    Public ReadOnly Property istBlindleistungAktiv() As Boolean
        Get
            Return m_Leistungsfaktor_CosPhi_checked
        End Get
    End Property

    Public Function get_Blindleistungs_Faktor() As Decimal
        Return m_Leistungsfaktor_CosPhi
    End Function

    Public Function getCosPhi() As Decimal
        Return m_Leistungsfaktor_CosPhi
    End Function

    Public Function getGelaendekategorie() As Galnelio.Standort.Typ.Gelaendekategorie
        Return m_GelaendeKategorie
    End Function

    Public ReadOnly Property Gelaende() As Galnelio.Standort.Typ.Gelaendekategorie
        Get
            Return m_GelaendeKategorie
        End Get
    End Property

    Public ReadOnly Property GK() As Galnelio.Standort.Typ.Gelaendekategorie
        Get
            Return m_GelaendeKategorie
        End Get
    End Property

    ''' <summary>Die Standortangaben der Standortmaske (Tiefland, Abstände).</summary>
    Public ReadOnly Property g_Tiefland() As Boolean
        Get
            Return m_NorddeutschesTiefland
        End Get
    End Property

    Public ReadOnly Property g_Kuestenabstand() As Decimal
        Get
            Return m_AbstandZurMeeresKueste
        End Get
    End Property

    Public ReadOnly Property g_Stadtabstand() As Decimal
        Get
            Return m_AbstandStadtrand
        End Get
    End Property

    Public ReadOnly Property g_Standort() As Galnelio.Standort.Standort
        Get
            Return m_Standort
        End Get
    End Property

    Public ReadOnly Property Standortdaten() As Galnelio.Standort.Standort
        Get
            Return m_Standort
        End Get
    End Property

    Public ReadOnly Property IstSchnellauslegung() As Boolean
        Get
            Return m_Schnellauslegung
        End Get
    End Property

    Public ReadOnly Property MehrereDaecher() As Boolean
        Get
            Return m_DachuebergreifendVerschalten
        End Get
    End Property

    Public ReadOnly Property BenutzerArtikelnummernVerwenden() As Boolean
        Get
            Return m_BenutzeUserArtikelnummer
        End Get
    End Property

    ''' <summary>Ob die Anlage einen Speicher hat (ein Speicher gewählt).</summary>
    Public ReadOnly Property HasSpeicher() As Boolean
        Get
            Return m_GewaehltePVSpeicherArtikelnummern IsNot Nothing AndAlso m_GewaehltePVSpeicherArtikelnummern.Count > 0
        End Get
    End Property

    ''' <summary>Was berechnet vorliegt (für die Auswahl der Präsentationsseiten).</summary>
    Public ReadOnly Property StatikBerechnet() As Boolean
        Get
            Return Statik IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property LastberechnungVorhanden() As Boolean
        Get
            Return Lastberechnung IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property BallastberechnungVorhanden() As Boolean
        Get
            Return Auflastberechnung IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property WirtschaftlichkeitBerechnet() As Boolean
        Get
            Return m_WirtProjekt IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property PreiseVorhanden() As Boolean
        Get
            Return m_Preiskalkulation_Summe <> 0D
        End Get
    End Property

    ''' <summary>Die Kombinationen unter den Namen der Auslegungs- und Speicherscreens.</summary>
    Public Property KomponentenDaten() As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombination
        End Get
        Set(value As Galnelio.Auslegung.Kombination.DataList)
            m_kombination = value
        End Set
    End Property

    ''' <summary>Die aktuelle (gewählte) Kombination; setzen wählt sie (Nothing: keine).</summary>
    Public Property AktuelleKombination() As Galnelio.Auslegung.Kombination.Data
        Get
            Return AusgewaehlteKombination
        End Get
        Set(value As Galnelio.Auslegung.Kombination.Data)
            setSelectetAuslegung(Me, value)
        End Set
    End Property

    ''' <summary>Die Kombinationen der Auslegung; Nothing ohne Auslegung (der AC-Anschlussplan wird dann nicht angelegt).</summary>
    Public ReadOnly Property ItemVerschaltung() As Galnelio.Auslegung.Kombination.DataList
        Get
            If m_kombination Is Nothing OrElse m_kombination.Count = 0 Then Return Nothing
            Return m_kombination
        End Get
    End Property

    ''' <summary>Die gewählte Kombination: die erste der Kombination (Nothing ohne).</summary>
    Public ReadOnly Property AusgewaehlteKombination() As Galnelio.Auslegung.Kombination.Data
        Get
            If m_kombination Is Nothing OrElse m_kombination.Count = 0 Then Return Nothing
            Return m_kombination(0)
        End Get
    End Property

    Public ReadOnly Property defaultKombination() As Galnelio.Auslegung.Kombination.Data
        Get
            Return AusgewaehlteKombination
        End Get
    End Property

    ''' <summary>Die Auslegungsergebnisse setzen (die Kombinationen der Auslegung).</summary>
    Public Shared Sub setAuslegungsResultate(ByVal p_Projekt As Projekt, ByVal p_Kombinationen As List(Of Galnelio.Auslegung.Kombination.Data))
        Dim liste As New Galnelio.Auslegung.Kombination.DataList
        If p_Kombinationen IsNot Nothing Then
            For Each kombination As Galnelio.Auslegung.Kombination.Data In p_Kombinationen
                liste.Add(kombination)
            Next
        End If
        p_Projekt.KombinationListe = liste
    End Sub

    ''' <summary>Die gewählte Auslegung setzen (Nothing: keine gewählt).</summary>
    Public Shared Sub setSelectetAuslegung(ByVal p_Projekt As Projekt, ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data)
        Dim liste As New Galnelio.Auslegung.Kombination.DataList
        If p_Kombination IsNot Nothing Then liste.Add(p_Kombination)
        p_Projekt.Kombination = liste
    End Sub

    ''' <summary>Die Projektdaten der Maske übernehmen.</summary>
    Public Sub uebernehmeDaten(ByVal p_Projektdaten As Galnelio.Kontakt.Projektdaten)
        m_Projektdaten = p_Projektdaten
    End Sub

#End Region

#Region "Weitere Namen"

    ''' <summary>Ob das Projekt gedruckt werden kann (isPrintable).</summary>
    Public ReadOnly Property DruckMoeglich() As Boolean
        Get
            Return isPrintable()
        End Get
    End Property

    ''' <summary>Die Gebäudehöhe in Metern (Gebaeudehoehe in mm).</summary>
    Public ReadOnly Property Gebaeudehoehe_m() As Decimal
        Get
            Return Gebaeudehoehe / 1000D
        End Get
    End Property

    ''' <summary>Die Höhe über NN, mit der das Projekt rechnet (getHNN_m): ohne eigene die seines Standorts (Nothing ohne Standort).</summary>
    Public ReadOnly Property ERstelltHNN() As Decimal?
        Get
            If m_ortsangabe Is Nothing Then Return Nothing
            Return getHNN_m()
        End Get
    End Property

#End Region

#Region "Das selektierte Dach"

    ''' <summary>Das Gestell, das Modul und das Gestellsystem des selektierten Dachs (Nothing ohne Dach).</summary>
    Public ReadOnly Property Gestell() As Galnelio.Interface.Gestellsystem.IGestellsystem
        Get
            If ModPVscout.getAktuellesDach() Is Nothing Then Return Nothing
            Return ModPVscout.getAktuellesDach().Gestell
        End Get
    End Property

    Public ReadOnly Property Modul() As Galnelio.Interface.Zeichnung.IPVModul
        Get
            If ModPVscout.getAktuellesDach() Is Nothing Then Return Nothing
            Return ModPVscout.getAktuellesDach().Modul
        End Get
    End Property

    Public ReadOnly Property Gestellsystem() As Galnelio.Interface.Gestellsystem.IGestellsystem
        Get
            If ModPVscout.getAktuellesDach() Is Nothing Then Return Nothing
            Return ModPVscout.getAktuellesDach().Gestellsystem
        End Get
    End Property

    ''' <summary>Das selektierte Dach.</summary>
    Public ReadOnly Property Dach() As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return ModPVscout.getAktuellesDach()
        End Get
    End Property

#End Region

#Region "Druckauswahl, Stücklisten und AC-Plan unter weiteren Namen"

    ''' <summary>Einen Teil des Ausdrucks an- oder abwählen (setAuswahlAusdruck).</summary>
    Public Sub setzeDruckAuswahl(ByVal p_Was As DruckAuswahl.enumWasIstZuDrucken, ByVal p_Drucken As Boolean)
        setAuswahlAusdruck(p_Was, p_Drucken)
    End Sub

    Public Sub AddToDruckAuswahl(ByVal p_Was As DruckAuswahl.enumWasIstZuDrucken, ByVal p_Drucken As Boolean)
        setAuswahlAusdruck(p_Was, p_Drucken)
    End Sub

    ''' <summary>Die Bestellstückliste (wie getStuecklisteBestellung: die Stückliste des Dachs/Felds mit den von Hand hinzugefügten Zeilen).</summary>
    Public Function getBestellStuecklisteByID(ByVal p_DachID As Integer, ByVal p_FeldID As Integer, Optional ByVal p_recalc As Boolean = False) As Galnelio.Stueckliste.BillOfMaterials
        Return getGesamteStueckliste(p_DachID, p_FeldID, p_recalc)
    End Function

    ''' <summary>Die Unterverteilungen des AC-Anschlussplans (Nothing ohne Plan).</summary>
    Public ReadOnly Property Unterverteilungen() As List(Of Galnelio.ACAnschlussPlan.ItemUnterverteilung)
        Get
            If m_ACAnschlussplan Is Nothing Then Return Nothing
            Return m_ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem
        End Get
    End Property

    ''' <summary>Die Wechselrichter des AC-Anschlussplans (Nothing ohne Plan), wie der Ausdruck des AC-Plans sie durchläuft.</summary>
    Public ReadOnly Property Wechselrichterliste() As List(Of Galnelio.ACAnschlussPlan.ItemWechselrichter)
        Get
            If m_ACAnschlussplan Is Nothing Then Return Nothing
            Return m_ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem
        End Get
    End Property

    ''' <summary>Der Stromkreis einer Unterverteilung (getUnterverteilungByID).</summary>
    Public Function getStromkreisUVByID(ByVal p_ID As Integer) As Galnelio.ACAnschlussPlan.ItemUnterverteilung
        Return getUnterverteilungByID(p_ID)
    End Function

    ''' <summary>Das Land der Länderfreigabe, nach dem der Wechselrichterfilter filtert.</summary>
    Public ReadOnly Property ActiveLand() As Galnelio.Artikel.Laenderfreigabe.Land
        Get
            If m_FilterWechselrichter Is Nothing Then Return Nothing
            Return m_FilterWechselrichter.LandLaenderfreigabe
        End Get
    End Property

    ''' <summary>Das Lastprofil des Projekts (getAktuellenLastgang).</summary>
    Public Function getLastprofilData() As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
        Return getAktuellenLastgang()
    End Function

#End Region

#Region "Gebäude"

    ''' <summary>Das Gebäude (Höhen, Montageart), wie es das selektierte Dach hält.</summary>
    Public ReadOnly Property Gebaeude() As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return ModPVscout.getAktuellesDach()
        End Get
    End Property

#End Region

#Region "Dachzeichnungen"

    ''' <summary>Die Dachzeichnungen des Projekts (die Dächer), wie die Strangverschaltung sie durchläuft.</summary>
    Public ReadOnly Property Dachzeichnung() As DaecherListe
        Get
            Return Daecherliste
        End Get
    End Property

#End Region

#Region "Netzanschluss"

    ''' <summary>Der Anschlusspunkt, an dem die Verschaltung ins Netz einspeist: der AC-Anschlussplan (Nothing ohne).</summary>
    Public Function getNearestAnschlusspunktOfVerschaltung() As Galnelio.ACAnschlussPlan.ACAnschlussPlan
        Return m_ACAnschlussplan
    End Function

#End Region

#Region "Lastgänge"

    ''' <summary>
    ''' Die Lastgänge, die das Projekt schon hält (der importierte und der des Lastprofils);
    ''' Nothing, wenn es keinen hält.
    ''' </summary>
    Public ReadOnly Property Lastgaenge() As List(Of Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
        Get
            Dim liste As New List(Of Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
            If m_LastprofilImported IsNot Nothing Then liste.Add(m_LastprofilImported)
            If getAktuellenLastgang() IsNot Nothing Then liste.Add(getAktuellenLastgang())
            If liste.Count = 0 Then Return Nothing
            Return liste
        End Get
    End Property

#End Region

End Class
