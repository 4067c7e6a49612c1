' Holds the whole state of a project in private fields, including location, contact data, inverter
' and storage filters and selections, design limits, bills of materials, load profile settings,
' roof list and price calculation. It implements IXmlSerializable, so XmlSerializer hands the
' reading and writing of its XML form to the class itself instead of mapping public members. Three
' shared list names are fixed once by the shared constructor. GetSchema supplies no schema.
Option Explicit On
Option Strict On

Imports Galnelio
Imports System.Xml.Serialization
Imports Galnelio.Auslegung
Imports Galnelio.PVGenerator
Imports Galnelio.Stueckliste
Imports Galnelio.Verschattung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Standort.Typ
Imports Galnelio.Berechnung.Output
Imports Obrotor.Ballastberechnung
Imports Galnelio.Berechnung
Imports PVSpeicher = Galnelio.PVGenerator.PVSpeicher
Imports PVScout.Artikel
Imports System.Xml
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Helper
Imports Galnelio.Standort
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Dach
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Kontakt
Imports Galnelio.Berechnung.Elektrik

Partial Public Class Projekt : Implements IXmlSerializable

    Private m_ProductName As String
    ''' <summary>
    ''' Stored as System.Version, so versions compare component by component rather than as text.
    ''' </summary>
    Private m_ProductVersion As System.Version
    Private m_SelectedMonitoringArtikel As PVScout.Artikel.Monitoring
    Private m_Standort As Galnelio.Standort.Standort
    Private m_Anwenderdaten As Galnelio.Kontakt.Anwenderdaten
    Private m_Kundendaten As Galnelio.Kontakt.Kundendaten
    Private m_Projektdaten As Galnelio.Kontakt.Projektdaten
    Private m_ProjektDatei As String
    Private m_OrderDataDateiMitPfad As String
    Private m_DruckAuswahl As DruckAuswahl
    Private m_DruckeTypDatumFuerAusdrucke As Galnelio.Typ.ArtenVonDatum
    Private m_ObrotorArtikelOptionen As Obrotor.Ballastberechnung.ArtikelOption
    Private m_FilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter
    Private m_FilterPVSpeicher As Galnelio.PVGenerator.FilterPVSpeicher
    ''' <summary>
    ''' Inverter choices are kept as article number strings, not as article objects.
    ''' </summary>
    Private m_GewaehlteWechselrichterArtikelnummern As List(Of String)
    Private m_GewaehltePVSpeicherArtikelnummern As List(Of String)
    Private m_WechselrichterSicherungenImAusdruck As Boolean
    ''' <summary>
    ''' Only this DataList is created with New; the list and the list with storage start as Nothing
    ''' until assigned, so readers must allow for Nothing.
    ''' </summary>
    Private m_kombination As New Galnelio.Auslegung.Kombination.DataList
    Private m_kombinationListe As Galnelio.Auslegung.Kombination.DataList
    Private m_kombinationListeMitAkku As Galnelio.Auslegung.Kombination.DataList
    Private m_Leistungsfaktor_CosPhi_checked As Boolean
    ''' <summary>
    ''' Decimal keeps values like 0.95 exact, unlike a Double.
    ''' </summary>
    Private m_Leistungsfaktor_CosPhi As Decimal
    Private m_DachuebergreifendVerschalten As Boolean
    Private m_ManuellesAuslegungsveraheltnis As Boolean
    Private m_MaxAuslegungsverhaeltnis As Decimal
    Private m_ACNennLeistung_TotalCheckedAuslegungsparameter As Boolean
    Private m_ACNennLeistungVon_TotalAuslegungsparameter As Decimal
    Private m_ACNennLeistungBis_TotalAuslegungsparameter As Decimal
    Private m_BegrenzungEinspeisewirkleistungBeachten As Boolean
    Private m_ManuelleModulTemperatur As Boolean
    Private m_MinModulTemperaturUoc As Decimal
    Private m_MinModulTemperaturUmpp As Decimal
    Private m_MaxModulTemperatur As Decimal
    Private m_DiffStueckliste As Galnelio.Stueckliste.BillOfMaterialsListe
    Private m_stueckListenListe As Galnelio.Stueckliste.BillOfMaterialsListe
    Private m_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie
    Private m_Windlastzone As Galnelio.Standort.Typ.Windlastzone
    Private m_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone
    Private m_BenutzerHNN_m As Decimal
    Private m_WirtProjekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
    ''' <summary>
    ''' Both investment sums are Double, so mixing them with the Decimal price fields needs explicit
    ''' conversion under Option Strict On.
    ''' </summary>
    Private m_Investitionssumme As Double
    Private m_ZusatzInvestitionssumme As Double
    Private m_ACAnschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan
    Private m_BenutzeUserHersteller As Boolean
    Private m_BenutzeUserBeschreibung As Boolean
    Private m_DruckdatenEigeneSeiten As Galnelio.Druck.DruckdatenEigeneSeiten
    Private m_DruckdatenAkkuDiagramm As Galnelio.Druck.DruckdatenEigeneSeiten
    Private m_Erzeugunsgang_StandortID As String
    Private m_Erzeugungsgang_PVModul As Galnelio.Artikel.PVModul
    Private m_Erzeugungsgang_Dachneigung_Grad As Integer
    Private m_Erzeugungsgang_Ausrichtung_Grad As Integer
    Private m_Erzeugungsgang_Nennleistung_W As Double
    Private m_SchnellauslegungWR As Galnelio.Artikel.Wechselrichter
    Private m_SchnellauslegungPVMArtNr As List(Of String)
    ''' <summary>
    ''' Each string key maps to a nested list, an outer list whose items are lists of strings.
    ''' </summary>
    Private m_Schnellauslegungsdruckdaten As Dictionary(Of String, List(Of List(Of String)))
    Private m_Verbrauch_Akku_Beachten As Boolean
    Private m_LastprofilTyp_Gewaehlt As String
    Private m_Lastprofil_StandardGewaehlt As String
    Private m_Lastprofil_Gesamtleistung_kWh As Decimal
    Private m_Lastprofil_Eigenverbrauch As Boolean
    Private m_Lastprofil_EigenverbrauchWert As Decimal
    Private m_Lastprofil_AutarkiequoteWert As Decimal
    Private m_LastprofilImportedPfad As String
    Private m_LastprofilImported As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
    Private m_Lastprofil_Datenjahr As String
    ''' <summary>
    ''' A Hashtable holds keys and values as Object, so with Option Strict On every read needs an
    ''' explicit cast to its real type.
    ''' </summary>
    Private m_hashDatenDachzeichnung As Hashtable
    ''' <summary>
    ''' Unlike m_kombination, this roof list is not created here and stays Nothing until set.
    ''' </summary>
    Private m_Daecherliste As DaecherListe
    Private m_Preiskalkulation_Rabatt As Decimal
    Private m_Preiskalkulation_Summe As Decimal
    ''' <summary>
    ''' Keyed by Integer; Add with a key already present throws, while assigning through the indexer
    ''' replaces the old entry.
    ''' </summary>
    Private m_Preiskalkulation_ExtraZeilen As Dictionary(Of Integer, List(Of String))

    ''' <summary>
    ''' These names are Public Shared, so one value is seen by every instance and any code may
    ''' overwrite it.
    ''' </summary>
    Public Shared StuecklistenNameGestellsystem As String
    Public Shared StuecklistenNameKombinationen As String
    Public Shared StuecklistenNameACAnschlussplan As String

    ''' <summary>
    ''' The shared constructor runs once, before the first instance is created or any shared member
    ''' is used, so these names are never read unset.
    ''' </summary>
    Shared Sub New()
        StuecklistenNameGestellsystem = "Gestellsystem"
        StuecklistenNameKombinationen = "Kombinationen"
        StuecklistenNameACAnschlussplan = "AC-Anschluss-Plan"
    End Sub

    ''' <summary>
    ''' NoInlining stops the JIT from inlining this method, so it always runs as its own call.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        ' Returning Nothing is what the IXmlSerializable contract expects when no schema is
        ' provided.
        Return Nothing
    End Function

End Class
