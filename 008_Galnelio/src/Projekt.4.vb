' Sets up a new project's defaults and exposes its settings as properties over private fields:
' design limits, load profile, wind and snow inputs, pricing, print choices, inverter and storage
' filters, chosen article numbers and combination lists. The constructor first fills fields with
' starting values, then stamps the creation time, derives the project number from it, and adds one
' roof drawing that becomes the selected roof. Most properties pass a field straight through. Some
' getters do more on read: user data is loaded from file when absent, the print selection is
' created on demand, and a non-positive minimum design ratio becomes 80. The coastal distance is
' kept both here and in the Standort object, and each of the two setters copies it across.
Imports System.Xml.Serialization
Imports PVscout.Typ
Imports Galnelio.Kontakt
Imports PVscout.Dachzeichnung
Imports Galnelio.Standort
Imports Galnelio.Kuerzelverzeichnis
Imports PVscout.Organisationsverzeichnis
Imports System.Math
Imports Galnelio.Berechnung.Elektrik
Imports PVscout.Wirtschaftlichkeitsberechnung
Imports Galnelio.PVGenerator
Imports Galnelio.Auslegung
Imports Calnovia
Imports Galnelio.Statik
Imports ReportPrintingFramework
Imports Velterex
Imports Galnelio.Verschattung

Partial Public Class Projekt
    Implements IXmlSerializable


#Region "Anlagenverzeichnis"

    Public Sub New()
        ' The maximum design ratio starts at Decimal.MaxValue and the three module temperatures at
        ' Decimal.MinValue, so these fields begin at the extremes of the Decimal range rather than
        ' at zero.
        m_MaxAuslegungsverhaeltnis = Decimal.MaxValue
        m_ACNennLeistungVon_TotalAuslegungsparameter = 0D
        m_ACNennLeistungBis_TotalAuslegungsparameter = 10000D
        m_MinModulTemperaturUoc = Decimal.MinValue
        m_MinModulTemperaturUmpp = Decimal.MinValue
        m_MaxModulTemperatur = Decimal.MinValue
        m_BenutzerHNN_m = -40000D
        m_Investitionssumme = 0.0
        m_ZusatzInvestitionssumme = 0.0
        m_BenutzeUserHersteller = False
        m_BenutzeUserBeschreibung = False
        m_Erzeugunsgang_StandortID = String.Empty
        m_Erzeugungsgang_PVModul = Nothing
        m_Erzeugungsgang_Dachneigung_Grad = 0
        m_Erzeugungsgang_Ausrichtung_Grad = 0
        m_Erzeugungsgang_Nennleistung_W = 0.0
        ' The chosen load profile type is stored as the enum member's name from ToString, not as
        ' the enum value, so it is kept and compared as text.
        m_LastprofilTyp_Gewaehlt = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Standardlastprofil.ToString
        m_Lastprofil_StandardGewaehlt = String.Empty
        m_Lastprofil_Gesamtleistung_kWh = 0D
        m_Lastprofil_Eigenverbrauch = False
        m_Lastprofil_EigenverbrauchWert = 0D
        m_Lastprofil_AutarkiequoteWert = 0D
        m_LastprofilImportedPfad = String.Empty
        m_Lastprofil_Datenjahr = String.Empty

        ' A new Projektdaten is created only when the property returns Nothing; the next lines
        ' write into it, so it must exist before them.
        If Projektdaten Is Nothing Then
            Projektdaten = New Galnelio.Kontakt.Projektdaten
        End If
        ' Now is read once per line, so the creation and change stamps can differ by a few ticks.
        Projektdaten.DatumErstellung = Now
        Projektdaten.DatumAenderung = Now
        DruckeTypDatumFuerAusdrucke = Galnelio.Typ.ArtenVonDatum.PRINT
        Preiskalkulation_Rabatt = 0D
        Preiskalkulation_Aufschlag = 0D
        ' The extra price lines start as an empty dictionary from an integer key to a list of
        ' strings, so callers can add entries without a null check.
        Preiskalkulation_ExtraZeilen = New Generic.Dictionary(Of Integer, Generic.List(Of String))
        m_ManuellesAuslegungsveraheltnis = True
        m_BegrenzungEinspeisewirkleistungBeachten = False
        m_ManuelleModulTemperatur = True
        ' Must come after DatumErstellung is set, because the number is derived from that
        ' timestamp.
        Projektdaten.Projektnummer = CStr(getMilliseconds(Projektdaten.DatumErstellung))
        ' Cleared after every assignment above, so a freshly built project starts in the unchanged
        ' state.
        Geaendert = False
        m_ProductVersion = New Version("1.0.0.0")
        m_ProductName = Application.ProductName
        ' Every new project starts with exactly one roof drawing with a fresh ID (the roof number counter, as a new roof
        ' gets in neuesDachErstellen); it is the chosen roof, so the Spitzenleistung page draws it (its drawing keeps the ID).
        Dim ADachzeichnung As New DatenDachzeichnung
        ADachzeichnung.Bezeichnung = "Dach"
        ADachzeichnung.ID = ModPVscout.getNextID()
        Daecher.Add(ADachzeichnung)
        ModPVscout.setzeSelektiertesDachID(ADachzeichnung.ID)
        ' Cleared after the roof is added and selected, so the new roof starts with no roof faces.
        ADachzeichnung.Dachflaechen.Clear()
    End Sub
    ''' <summary>
    ''' Only this flag defaults to True among the article and solar-manager options in this region;
    ''' the others start at False or 0.
    ''' </summary>
    Private m_NurZenlalioArtikelAnzeigen As Boolean = True
    Public Property NurZenlalioArtikelAnzeigen() As Boolean
        Get
            Return m_NurZenlalioArtikelAnzeigen
        End Get
        Set(ByVal value As Boolean)
            m_NurZenlalioArtikelAnzeigen = value
        End Set
    End Property

    Private m_NurStangenWareVerwenden As Boolean = False
    Public Property NurStangenWareVerwenden() As Boolean
        Get
            Return m_NurStangenWareVerwenden
        End Get
        Set(ByVal value As Boolean)
            m_NurStangenWareVerwenden = value
        End Set
    End Property

    Private m_SolarManager_In_Warenkorb_legen As Boolean = False
    Public Property SolarManager_In_Warenkorb_legen() As Boolean
        Get
            Return m_SolarManager_In_Warenkorb_legen
        End Get
        Set(ByVal value As Boolean)
            m_SolarManager_In_Warenkorb_legen = value
        End Set
    End Property

    Private m_SolarManager_Anzahl_Stecker As Integer = 0
    Public Property SolarManager_Anzahl_Stecker() As Integer
        Get
            Return m_SolarManager_Anzahl_Stecker
        End Get
        Set(ByVal value As Integer)
            m_SolarManager_Anzahl_Stecker = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns the milliseconds elapsed since Sunday 00:00 of the same week, using only the weekday
    ''' and time of day, not the date, so the result cycles through the range 0 to 604,799,999 every
    ''' week. Example: Monday 01:02:03.004 gives 3,600,000 + 120,000 + 3,000 + 4 = 3,723,004, plus 1
    ''' × 86,400,000, for 90,123,004.
    ''' </summary>
    Private Function getMilliseconds(ByVal p_date As Date) As Integer

        Dim erg As Integer = 0

        ' These four additions give the time of day in milliseconds, at most 86,399,999 at
        ' 23:59:59.999.
        erg += p_date.Hour * 60 * 60 * 1000
        erg += p_date.Minute * 60 * 1000
        erg += p_date.Second * 1000

        erg += p_date.Millisecond
        ' DayOfWeek runs from 0 (Sunday) to 6 and adds whole days of 86,400,000 ms. The largest
        ' value is 6 × 86,400,000 + 86,399,999 = 604,799,999, which fits in an Integer. Example:
        ' Wednesday 12:00:00.000 gives 3 × 86,400,000 + 43,200,000 = 302,400,000.
        erg += CInt(p_date.DayOfWeek) * 24 * 60 * 60 * 1000
        getMilliseconds = erg
    End Function

#Region "ProjektPVScoutEigenschaften"

    ''' <summary>
    ''' String.Equals is called on the literal, so a Nothing coming from the ?. access compares as
    ''' unequal instead of throwing. Both checks must match for True.
    ''' </summary>
    Public ReadOnly Property MarktintegrationsmodellBeruecksichtigen As Boolean
        Get
            ' Reading Anwenderdaten here may load the user data file; without user data (none
            ' entered yet) the model is not considered. The comparison is exact and case-sensitive.
            If "DE".Equals(Anwenderdaten?.Land) AndAlso "PLATZHALTER".Equals(Anwenderdaten?.Kundengruppe) Then
                'eigentlich gehört das auf eine andere Stelle, aber die wird nicht benutzt.. daher hier
                Return True
            End If
            Return False
        End Get
    End Property

#End Region

#Region "Products"
    Public ReadOnly Property ProductName() As String
        Get
            Return m_ProductName
        End Get
    End Property

    Public ReadOnly Property ProductVersion() As Version
        Get
            Return m_ProductVersion
        End Get
    End Property

    Private m_LasteingabeManuell As Boolean = False
    Public Property LasteingabeManuell() As Boolean
        Get
            Return m_LasteingabeManuell
        End Get
        Set(ByVal value As Boolean)
            m_LasteingabeManuell = value
        End Set
    End Property
    Private m_Schnellauslegung As Boolean = False
    Public Property Schnellauslegung() As Boolean
        Get
            Return m_Schnellauslegung
        End Get
        Set(ByVal value As Boolean)
            m_Schnellauslegung = value
        End Set
    End Property
#End Region

#Region "Auswahl von Artikeln"
    ' Hier kann festgelegt werden, dass ein Artikel in der Warenliste etc. auswählbar wird 
    Public Property SelectedMonitoringArtikel As PVscout.Artikel.Monitoring
        Get
            Return m_SelectedMonitoringArtikel
        End Get
        Set(ByVal value As PVscout.Artikel.Monitoring)
            m_SelectedMonitoringArtikel = value
        End Set
    End Property
#End Region

#Region "Einstellungen der Auslegung (Eingaben in Parameter-Dialog)"

    Private m_NorddeutschesTiefland As Boolean = False
    Public Property NorddeutschesTiefland() As Boolean
        Get
            Return m_NorddeutschesTiefland
        End Get
        Set(ByVal value As Boolean)
            m_NorddeutschesTiefland = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at Decimal.MinValue, as does the manual snow load below, so both begin at the bottom
    ''' of the Decimal range instead of zero.
    ''' </summary>
    Private m_Windgeschwindigkeit_Manuell As Decimal = Decimal.MinValue
    Public Property Windgeschwindigkeit_Manuell() As Decimal
        Get
            Return m_Windgeschwindigkeit_Manuell
        End Get
        Set(ByVal value As Decimal)
            m_Windgeschwindigkeit_Manuell = value
        End Set
    End Property
    ''' <summary>
    ''' Computes the velocity pressure as v² / 1600, which with v in m/s gives kN/m² (air density
    ''' 1.25 kg/m³). Example: 28 m/s gives 784 / 1600 = 0.49. While the speed still holds
    ''' Decimal.MinValue, the product exceeds the Decimal range and throws OverflowException.
    ''' </summary>
    Public ReadOnly Property Winddruck_aus_Windgeschwindigkeit_manuell() As Decimal
        Get
            Return Windgeschwindigkeit_Manuell * Windgeschwindigkeit_Manuell / 1600D
        End Get
    End Property

    Private m_SchneelastAmBoden_Manuell As Decimal = Decimal.MinValue
    Public Property SchneelastAmBoden_Manuell() As Decimal
        Get
            Return m_SchneelastAmBoden_Manuell
        End Get
        Set(ByVal value As Decimal)
            m_SchneelastAmBoden_Manuell = value
        End Set
    End Property
    Private m_AbstandStadtrand As Decimal = 0D
    Public Property AbstandStadtrand_km() As Decimal
        Get
            Return m_AbstandStadtrand
        End Get
        Set(ByVal value As Decimal)
            m_AbstandStadtrand = value
        End Set
    End Property
    Private m_AbstandZurMeeresKueste As Decimal = 0D

    Public Property AbstandZurMeeresKueste_km() As Decimal
        Get
            Return m_AbstandZurMeeresKueste
        End Get
        Set(ByVal value As Decimal)
            m_AbstandZurMeeresKueste = value
            ' The value is copied into the current Standort too; without a Standort only the
            ' project field changes, and the Standort setter copies it in later.
            If m_Standort IsNot Nothing Then m_Standort.Kuestenentfernung_km = value
        End Set
    End Property

    Private m_LaenderFreigabePraefix As Galnelio.Typ.Laenderprefix = Galnelio.Typ.Laenderprefix.DE

    Public Property LaenderFreigabePraefix() As Galnelio.Typ.Laenderprefix
        Get
            Return m_LaenderFreigabePraefix
        End Get
        Set(ByVal value As Galnelio.Typ.Laenderprefix)
            m_LaenderFreigabePraefix = value
        End Set
    End Property
#End Region

#Region "Dateien"

    ' Dateiname mit Pfad

    '  Projektdatenbank für Auftragsdaten für Fertigung, etc. 
    Public Property OrderDataDateiMitPfad() As String
        Get
            Return m_OrderDataDateiMitPfad
        End Get
        Set(ByVal value As String)
            m_OrderDataDateiMitPfad = value
        End Set
    End Property
#End Region

#Region "BaseData"

    Public Property Standort() As Galnelio.Standort.Standort
        Get
            Return m_Standort
        End Get
        Set(ByVal value As Galnelio.Standort.Standort)
            m_Standort = value
            ' The Standort setter pushes the project's stored coastal distance into the new
            ' location, so whichever setter runs last, the location ends up with the project's
            ' value. The getter of AbstandZurMeeresKueste_km always reads the project's own field,
            ' never the location's.
            If m_Standort IsNot Nothing Then m_Standort.Kuestenentfernung_km = m_AbstandZurMeeresKueste
        End Set
    End Property

    Public Property Anwenderdaten() As Anwenderdaten
        Get
            If m_Anwenderdaten Is Nothing Then
                ' User data is loaded from the user data path only while the field is Nothing. If
                ' the call leaves the field Nothing, the next read tries the load again and the
                ' getter returns Nothing.
                Galnelio.Helper.XML.Serialisation(Of Galnelio.Kontakt.Anwenderdaten).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), m_Anwenderdaten)
            End If
            Return m_Anwenderdaten
        End Get
        Set(ByVal value As Anwenderdaten)
            m_Anwenderdaten = value
        End Set
    End Property
    Public Property Kundendaten() As Kundendaten
        Get
            Return m_Kundendaten
        End Get
        Set(ByVal value As Kundendaten)
            m_Kundendaten = value
        End Set
    End Property
    Public Property Projektdaten() As Projektdaten
        Get
            Return m_Projektdaten
        End Get
        Set(ByVal value As Projektdaten)
            m_Projektdaten = value
        End Set
    End Property


#End Region


#Region "Dateinamen ohne und mit Pfad"

    Public Property ProjektdateiNameMitPfad() As String
        Get
            Return m_ProjektDatei
        End Get
        Set(ByVal value As String)
            m_ProjektDatei = value

        End Set
    End Property

#End Region

#Region "BeschreibungVonArtikelWählenStatt Artikelnummer verwenden"

    Private m_BenutzeUserArtikelnummer As Boolean = False

#End Region
#Region "Druckauswahl und Print-Daten"


    '###########################################################################
    '###########################################################################
    ' Druckauswahl



    Public Property DruckAuswahl() As DruckAuswahl
        Get
            ' Created on first read, so this getter never returns Nothing; assigning Nothing makes
            ' the next read start over with a fresh default selection.
            If m_DruckAuswahl Is Nothing Then
                m_DruckAuswahl = New DruckAuswahl
            End If
            Return m_DruckAuswahl
        End Get
        Set(ByVal value As DruckAuswahl)
            m_DruckAuswahl = value
        End Set
    End Property

    Public Property DruckeTypDatumFuerAusdrucke() As Galnelio.Typ.ArtenVonDatum
        Get
            Return m_DruckeTypDatumFuerAusdrucke
        End Get
        Set(ByVal value As Galnelio.Typ.ArtenVonDatum)
            m_DruckeTypDatumFuerAusdrucke = value
        End Set
    End Property

#End Region

    Public Property ObrotorArtikelOptionen() As Obrotor.Ballastberechnung.ArtikelOption
        Get
            Return m_ObrotorArtikelOptionen
        End Get
        Set(value As Obrotor.Ballastberechnung.ArtikelOption)
            m_ObrotorArtikelOptionen = value
        End Set
    End Property

    Public Property FilterWechselrichter() As FilterWechselrichter
        Get
            Return m_FilterWechselrichter
        End Get
        Set(ByVal value As FilterWechselrichter)
            m_FilterWechselrichter = value
        End Set
    End Property

    Public Property FilterPVSpeicher() As FilterPVSpeicher
        Get
            Return m_FilterPVSpeicher
        End Get
        Set(ByVal value As FilterPVSpeicher)
            m_FilterPVSpeicher = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the stored list itself, so a caller that adds or removes article
    ''' numbers changes the project's list directly; the same holds for the storage list below.
    ''' </summary>
    Public Property GewaehlteWechselrichterArtikelnummern As List(Of String)
        Get
            Return m_GewaehlteWechselrichterArtikelnummern
        End Get
        Set(value As List(Of String))
            m_GewaehlteWechselrichterArtikelnummern = value
        End Set
    End Property

    Public Property GewaehltePVSpeicherArtikelnummern As List(Of String)
        Get
            Return m_GewaehltePVSpeicherArtikelnummern
        End Get
        Set(value As List(Of String))
            m_GewaehltePVSpeicherArtikelnummern = value
        End Set
    End Property

    Public Property WechselrichterSicherungenImAusdruck() As Boolean
        Get
            Return m_WechselrichterSicherungenImAusdruck
        End Get
        Set(value As Boolean)
            m_WechselrichterSicherungenImAusdruck = value
        End Set
    End Property

    ''' <summary>
    ''' Kombination, KombinationListe and KombinationListeMitAkku are three separate fields of the
    ''' same type; assigning one leaves the others unchanged.
    ''' </summary>
    Public Property Kombination As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombination
        End Get
        Set(value As Galnelio.Auslegung.Kombination.DataList)
            m_kombination = value
        End Set
    End Property

    Public Property KombinationListe As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombinationListe
        End Get
        Set(value As Galnelio.Auslegung.Kombination.DataList)
            m_kombinationListe = value
        End Set
    End Property


    Public Property KombinationListeMitAkku As Galnelio.Auslegung.Kombination.DataList
        Get
            Return m_kombinationListeMitAkku
        End Get
        Set(value As Galnelio.Auslegung.Kombination.DataList)
            m_kombinationListeMitAkku = value
        End Set
    End Property

    ''' <summary>
    ''' The checked flag and the cos phi value are stored independently; setting the flag does not
    ''' change the stored value.
    ''' </summary>
    Public Property Leistungsfaktor_CosPhi_checked() As Boolean
        Get
            Return m_Leistungsfaktor_CosPhi_checked
        End Get
        Set(ByVal value As Boolean)
            m_Leistungsfaktor_CosPhi_checked = value
        End Set
    End Property


    Public Property Leistungsfaktor_CosPhi() As Decimal
        Get
            Return m_Leistungsfaktor_CosPhi
        End Get
        Set(ByVal value As Decimal)
            m_Leistungsfaktor_CosPhi = value
        End Set
    End Property


    Public Property DachuebergreifendVerschalten() As Boolean
        Get
            Return m_DachuebergreifendVerschalten
        End Get
        Set(ByVal value As Boolean)
            m_DachuebergreifendVerschalten = value
        End Set
    End Property

    ''' <summary>
    ''' The constructor sets this to True, so a new project starts with a manual design ratio.
    ''' </summary>
    Public Property ManuellesAuslegungsveraheltnis() As Boolean
        Get
            Return m_ManuellesAuslegungsveraheltnis
        End Get
        Set(ByVal value As Boolean)
            m_ManuellesAuslegungsveraheltnis = value

        End Set
    End Property

    Private m_MinAuslegungsverhaeltnis As Decimal = Decimal.MinValue
    Public Property MinAuslegungsverhaeltnis() As Decimal
        Get
            ' Any stored value of zero or below, including the initial Decimal.MinValue, is
            ' replaced by 80 and written back, so this getter never returns a value of zero or
            ' below. Example: after setting 0 or -5, the next read returns 80 and the field then
            ' holds 80.
            If m_MinAuslegungsverhaeltnis <= 0 Then
                m_MinAuslegungsverhaeltnis = 80D
            End If
            Return m_MinAuslegungsverhaeltnis
        End Get
        Set(ByVal value As Decimal)
            m_MinAuslegungsverhaeltnis = value
        End Set
    End Property

End Class
