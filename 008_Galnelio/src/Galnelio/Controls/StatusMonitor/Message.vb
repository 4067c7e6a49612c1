' Defines a status-monitor message: a text key plus optional value, unit, link and channel, turned
' into display text by ToString through a replaceable translation function. The shared constructor
' builds one shared instance for each predefined message and then binds that function to the
' language module's getText, so the catalogue and the translation hook are both ready before any
' shared member is read. ToString chooses one of four rendering paths from the Multilingual flag
' and the value and unit fields. ReadXml and WriteXml round-trip five of the six fields through
' XML, while Copy and the shared Equals work field by field on all six.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema

Namespace Galnelio.Controls.StatusMonitor
''' <summary>
''' Single Nachricht
''' </summary>
Partial Public Class Message
    Implements IXmlSerializable

#Region " Declarations "
    ''' <summary>
    ''' Signature of the translation function: given a text key, it returns the display text.
    ''' ToString passes TextKey through a function of this type, and in the value-and-unit case
    ''' TextUnit as well.
    ''' </summary>
    Delegate Function delegateGetText(ByVal p_index As String) As String
#Region "messages"
    'Allgemeine Nachrichten
    Public Shared AUSLEGUNG_NOTFOUND As Message
    ''' <summary>
    ''' Every shared message in this region is Nothing until the shared constructor below assigns
    ''' it, and that constructor runs before any shared member is first accessed. Each field refers
    ''' to one mutable instance, so setting a property on it changes the message for every user;
    ''' Copy gives an independent one.
    ''' </summary>
    Public Shared AUSLEGUNG_PHASENSCHIEFLAST_ZU_GROSS As Message
    ''' <summary>
    ''' Built with exactly the same arguments as the field below, so the shared Equals reports the
    ''' two as equal and ToString renders them identically; only a reference comparison tells them
    ''' apart.
    ''' </summary>
    Public Shared AUSLEGUNG_PVANZAHL_ZU_GERING As Message
    Public Shared AUSLEGUNG_GENERATORINFO_NOTHING As Message
    Public Shared VERKABELUNG_NOTFOUND As Message


    'Nachrichten für Tab Dachzeichnung
    Public Shared DACHZEICHNUNG_LIENENKREUZEN As Message
    Public Shared DACHZEICHNUNG_MODULEPASSENNICHT As Message
    Public Shared DACHZEICHNUNG_MODULFELDOHNESPARRENODERPFETTEN As Message
    Public Shared DACHZEICHNUNG_MODULFELDEROHNESPARRENODERPFETTEN As Message
    Public Shared DACHZEICHNUNG_GESTELLSYSTEMPASSENNICHT As Message
    Public Shared STUECKLISTE_NICHTSELEKTIERT As Message
    Public Shared STUECKLISTE_LEER As Message
    Public Shared STUECKLISTE_NICHTVORHANDEN As Message
    Public Shared DACHZEICHNUNG_STOEROBJEKT_PASSTNICHT As Message
    Public Shared DACHZEICHNUNG_STOEOBJEKT_PASST As Message
    Public Shared DACHZEICHNUNG_STOEROBJEKT_UPDATE_PASSTNICHT As Message
    Public Shared DACHZEICHNUNG_STOEOBJEKT_UPDATE_PASST As Message
    Public Shared DACHZEICHNUNG_MODULFELDER_ABSTANDSVERLETZUNG As Message
    Public Shared DACHZEICHNUNG_SPANNWEITE_UEBERSCHRITTEN As Message

    'Nachrichten für Tab Verkablung
    Public Shared RABATTFALSCH As Message
    Public Shared FALSCHE_EINGABE_GT As Message
    Public Shared FALSCHEEINGABE_NUMMER_MIN As Message
    Public Shared FALSCHEEINGABE_NUMMER_MAX As Message
    Public Shared FALSCHEEINGABE_NUMMER_STD As Message
    Public Shared FALSCHEEINGABE_NUMMER_MISSED_STD As Message
    Public Shared FALSCHEEINGABE_EMAIL_STD As Message
    Public Shared FALSCHEEINGABE_KOMMUNIKATIONSNUMMER_STD As Message
    Public Shared FALSCHEEINGABE_NUMMER_ZU_GROSS As Message
    Public Shared EINGABE_PRUEFEN As Message
    Public Shared FALSCHEEINGABE_NULL_NICHT_ERLAUBT As Message
    Public Shared KRAGARM_OK As Message
    Public Shared KRAGARM_ZU_GROSS As Message
    Public Shared DACHHAKEN_UEBERLASTET As Message
    Public Shared DACHHAKEN_AUFSITZEN As Message
    Public Shared DACHZEICHNUNG_STOCKSCHRAUBE_HOCHSICKE As Message
    Public Shared DACHZEICHNUNG_ALUGRID_LUECKE_ZU_GROSS As Message
    Public Shared DACHZEICHNUNG_ALUGRID_NUR_EIN_MODULFELD As Message
    Public Shared DACHZEICHNUNG_ALUGRID100_NUR_EIN_MODULFELD As Message
    Public Shared DACHZEICHNUNG_ALUGRID_MODULE_IM_RANDBEREICH As Message
    Public Shared DACHZEICHNUNG_ALUGRID_RAHMENLOSE_NICHT_MOEGLICH As Message
    Public Shared DACHZEICHNUNG_ONEFIZALL_HOCHSICKE As Message
    Public Shared DACHZEICHNUNG_HOCHSICKE_BFM_DK_BEFESTIGT As Message
    Public Shared DACHZEICHNUNG_MODULE_NICHT_VERLAENGERBAR As Message
    Public Shared DACHZEICHNUNG_MODULE_MIT_SINGLEFIXH_NICHT_MOEGLICH As Message
    Public Shared KURZE_SEITE_KLEMMBAR_UNDEFINIERT As Message

    Public Shared DACHZEICHNUNG_HINWEIS_MODULBEFESTIGUNG As Message

    'Url-katalog
    Public Shared USERDACHZEICHNUNG_WARNUNG_ALUGRID_SCHNELLAST_ZU_GROSS As Message
    Public Shared USERDACHZEICHNUNG_WARNUNG_KLEMMEN_NICHT_VORHANDEN As Message
    Public Shared USERDACHZEICHNUNG_WARNUNG_MODULABSTAENDE_PRUEFEN As Message
    Public Shared USERDACHZEICHNUNG_VELTEREX_ERROR_E005 As Message

    'Indachhinweis
    Public Shared INDACH_FELDFALSCH As Message

    'Welvotia-Garleren
    Public Shared WELVOTIA_GARLEREN_DACH_VERFORMT As Message
    Public Shared WELVOTIA_GARLEREN_MODULFELD_ASYMETRISCH As Message
    Public Shared WELVOTIA_GARLEREN_LATTUNG_STATISCH_NICHT_AUSREICHEND As Message
    Public Shared WELVOTIA_GARLEREN_ANZAHLEN_IN_STUECKLISTE As Message
    Public Shared WELVOTIA_GARLEREN_MANUELLE_ANZ_MODULBUEGEL As Message
    Public Shared WELVOTIA_GARLEREN_PARAMETER_PASST_NICHT_ZU_GESTELL As Message
    Public Shared WELVOTIA_GARLEREN_LASTBERECHNUNG_DURCH_STATIKER_PRUEFEN As Message
    Public Shared WELVOTIA_GARLEREN_ZUSAETZLICHE_DACHLATTE As Message

    Public Shared WELVOTIA_GARLEREN_PARAMETER_PASST_NICHT_ZU_GESTELL_DACHFALSCH As Message

    'Just-Without
    Public Shared WARNUNG_MiveTro_KEINE_STATIK As Message
    Public Shared WARNUNG_MiveTro_KEINE_KLEMMEN_RAHMENLOSE_MODULE As Message

    'SelraRio
    Public Shared WARNUNG_SELRARIO_MINIMAL_DIMENSION As Message
    Public Shared WARNUNG_SELRARIO_MAXIMAL_DIMENSION As Message
    Public Shared WARNUNG_SELRARIO_MAXIMALE_BELASTUNG As Message

    'ObroTor
    Public Shared WARNUNG_OBROTOR_DACHNEIGUNG As Message
    Public Shared WARNUNG_OBROTOR_MODULDICKE As Message
    Public Shared WARNUNG_OBROTOR_MODULABMESSUNGEN As Message
    Public Shared WARNUNG_OBROTOR_MAXIMALBELLASTUNGMODULUEBERSCHRITTEN As Message
    Public Shared WARNUNG_OBROTOR_NACHWEIS_BEFESTIGER As Message
    Public Shared WARNUNG_OBROTOR_NACHWEIS_SCHIENE As Message
    Public Shared WARNUNG_OBROTOR_NACHWEIS_NEIGUNG As Message
    Public Shared WARNUNG_OBROTOR_MODULRAHMEN As Message

    'Rectec
    Public Shared WARNUNG_RECTEC_BALLAST As Message
    Public Shared WARNUNG_RECTEC_EUROCODE As Message

    'IxraTec
    Public Shared IXRATEC_HINWEIS_STUEKLISTE As Message
    Public Shared WARNUNG_IXRATEC_KEINESTATIK_BERECHNUNG_MOEGLICH As Message

    'Panel-Hinweis
    Public Shared MODULFALSCH As Message

    Public Shared MODULFORMATNICHTZULAESSIG As Message

    'DacheditForm
    Public Shared HINWEISE_STUECKLISTE As Message
    Public Shared HINWEISE_ZUVIEL As Message

    'Navigate
    Public Shared ALLOWTONAVIGATE_KEINEGELAENGEKATEGORIE As Message
    Public Shared ROOFELEM_MODULENICHTHINZU As Message

    'Beschreibungstexte
    Public Shared DescValuUnit As Message
    Public Shared DescValuUnit2 As Message
    Public Shared DUMMY As Message
    Public Shared DESCSTANDORT As Message
    Public Shared DESCPROJEKTDATEN As Message
    Public Shared DESCKUNDENDATEN As Message
    Public Shared DESCANSPRECHPARTNER As Message
    Public Shared DESCVERBRAUCH As Message
    Public Shared DESCSTANDORT_LASTEINGABEMANUEL_FAILED As Message
    Public Shared DESCDACHZEICHNUNG As Message
    Public Shared Gestellsystem As Message
    Public Shared DESCGENERATORDATEN As Message
    Public Shared DESCDACHWAHL As Message
    Public Shared DESCAUSLEGUNGWECHSELRICHTERFILTER As Message
    Public Shared TOOLTIPCOSPHI As Message
    Public Shared DESCSTUECKLISTE As Message
    Public Shared DESCSTUECKLISTEMANUEL As Message
    Public Shared DESCABWICKLUNG As Message
    Public Shared DESCPREISKALKULATION As Message
    Public Shared DESCMONITORING As Message
    Public Shared DESCSOLARMANAGER As Message
    Public Shared DESCAUSLEGUNG As Message
    Public Shared DESCAUSLEGUNGACPLAN As Message
    Public Shared INFOAUSLEGUNGSALTERNATIVE As Message
    Public Shared FEHLERGEHEZUWECHSELRICHTERFILTER As Message
    Public Shared DESCAUSLEGUNGALTERNATIVE As Message
    Public Shared DESCAUSLEGUNGVERKABELUNG As Message
    Public Shared DESCPRESENTATION As Message
    Public Shared DESCWIRTSCHAFTLICHKEITSFINANZIERUNG As Message
    Public Shared DESCWIRTSCHAFTLICHKEITSANALYSE As Message
    Public Shared DESCWIRTSCHAFTLICHKEITAUSGABE As Message
    Public Shared DESCSCHNELLAUSLEGUNG As Message
    Public Shared MESSAGEMAXPVANZAHL As Message
    'Filter PV-Speicher
    Public Shared DESCPVSPEICHERFILTER As Message
    Public Shared DESCPVSPEICHERERGEBNIS As Message
    Public Shared DESCPVSPEICHERALTERNATIVEN As Message
    Public Shared DESCPVSPEICHERPREASENTATION As Message

    Public Shared PVSPEICHER_FILTER_FILTER_GESPEICHERT As Message
    Public Shared PVSPEICHER_FILTER_KEINE_PVSPEICHER_VORHANDEN As Message

    Public Shared DESCAUSWAHLMODULTYP As Message

    Public Shared DESCSERVICEPAKETE As Message
    Public Shared DESCERTRAGSPROGNOSE As Message
    Public Shared DESCFINANZIERUNGSPAKETE As Message
    Public Shared DESCANGEBOTSERSTELLUNG As Message
    Public Shared DESCANLAGENUEBRWACHUNG As Message
    Public Shared DESCINSTALLATIONSHINWEIS As Message
    Public Shared DESCANGEBOT As Message
    Public Shared DESCSABFRAGEPARAMETÈR As Message
    Public Shared DESCANLAGENDOKUMENTATION As Message

    'Hinweise
    Public Shared AUSFALLSICHERHEIT_NICHT_GEWAEHRLEISTET As Message
    Public Shared KVA_ZU_GROSS_UND_NICHTBLINDLEISTUNGSFAEHIGE_WR As Message

    'Filter Module
    Public Shared MODULFILTERKEINEMODULEGEFUNDEN As Message

    ' Filter WR
    Public Shared PARAMETER_WECHSELRICHTERFILTER As Message
    Public Shared KEINEWECHSELRICHTERVORHANDEN As Message
    Public Shared AUSLEGUNG_WECHSELRICHTERFILTER As Message
    ' Generell
    Public Shared FILTER_ZURUECKSETZENDESC As Message
    Public Shared COSPHIZUGROSS As Message

    Public Shared ZUBEHOERVONWRHERSTELLERBENOETIGTVEREIFNACHT As Message
    Public Shared ZUBEHOERVONWRHERSTELLERBENOETIGT As Message
    Public Shared LEISTUNGSFAKTORNICHTGUELTIG As Message
    Public Shared NSRINDEUTSCHLANDAKTIVIEREN As Message
    Public Shared WRCOSPHIBENUTZT As Message


    Public Shared TRAFOLOS_PRUEFEN As Message
    Public Shared KEIN_VERBRAUCH As Message

    'Verschiedene Bereiche des Excel-Kredit-Tabellenblatts
    Public Shared CHECKFAULT_CREDIT As Message
    Public Shared CHECKFAULT_CREDITINVESTGROSS2 As Message
    Public Shared CHECKFAULT_CREDITINVESTGROSS As Message
    Public Shared CHECKFAULT_MISSINGINCOMETAX As Message
    Public Shared CHECKFAULT_BUSINESSTAX As Message


    'Tooltips
    Public Shared TOOLTIPSLEISTUNGSMINDERUNG As Message
    Public Shared TOOLTIPSZINSSTEIGERUNG As Message
    Public Shared TOOLTIPSEEG As Message
    Public Shared TOOLTIPSBETRIEBSKOSTENSTEIGERUNG As Message
    Public Shared TOOLTIPSBETRIEBSKOSTEN As Message
    Public Shared TOOLTIPSINVESTITIONSKOSTEN As Message
    Public Shared TOOLTIPKALKULATIONSZINSFUSS As Message
    Public Shared TOOLTIPABSCHREIBUNGDAUER As Message
    Public Shared TOOLTIPINBETRIEBNAHME As Message
    Public Shared TOOLTIPREPERATURRUECKSTELLUNGEN As Message
    Public Shared TOOLTIPSTEUERSATZ As Message
    Public Shared TOOLTIPKOERPERSCHAFTEN As Message
    Public Shared TOOLTIPSONDERABSCHREIBUNGEN As Message
    Public Shared TOOLTIPUMSATZSTEUER As Message


    Public Shared MAXIMAL_ANZAHL_CONTROLS_ERREICHT As Message


    'Finanzierungsbox

    Public Shared TOOLTIPKREDITBOSCH As Message
    ' Wirtschaftlichkeitsanalyse  (Hilfetexte auf der rechten Seite)

    Public Shared TOOLTIP_WS_BOSCH_BETRIEBSKOSTEN As Message
    Public Shared TOOLTIP_WS_PREISSTEIGERUNG_INFO As Message
    Public Shared TOOLTIP_WS_BOSCH_REPARATURRUECKSTELLUNG As Message
    Public Shared TOOLTIP_WS_BOSCH_ERTRAGSSTEUER As Message
    Public Shared WS_VERGUETUNG_INFOTEXT_ABAPRIL2012 As Message
    Public Shared WS_VERGUETUNG_INFOTEXT As Message

    'Alle Hinweise aus der Dachzeichnung f blech

    Public Shared ABSTANDMODULFLACHDACH_VERSCHATTUNG_MOEGLICH As Message
    Public Shared ABSTANDMODULFLACHDACH_MONTAGE_UNMOEGLICH As Message
    Public Shared KRAGUNG_ZUGROSS As Message
    Public Shared SPARRENABSTAND_ZUGROSS As Message
    Public Shared PFETTENABSTAND_ZUGROSS As Message
    Public Shared GRUNDPROFIL_UEBERLASTET As Message
    Public Shared BEFESTIGUNG_NICHT_AUSREICHEND As Message
    Public Shared BEFESTIGUNGEN_NICHT_AUSREICHEND As Message
    Public Shared DACHZEICHNUNG_MODULFELDNUREINESPARRENODERPFETTEN As Message
    Public Shared KLEMMENFEHLERMELDUNG_KREUZUNG As Message

    Public Shared USERSERVICEPAKET_BASISPAKETNICHTGEWAELT As Message


    'unbekannter produktname
    Public Shared USERBASISEPAKET_KEINEKOMBINATIONVORHANDEN As Message


    Public Shared USERKOSTENKALKULATION_HOCHRECHNUNGDESBETRAGS As Message

    'User: lagehinweis rabatt auf 0 gesetzt

    Public Shared USERKOSTENKALKULATION_ANWENDERRABATT As Message

    'Kundendaten
    Public Shared KUNDENDATEN_NAMENFALSCH As Message

    'Kundendaten
    Public Shared KUNDENDATEN_VORFALLID_FALSCH As Message

    'Projektdaten
    Public Shared PROJEKTDATEN_PLZ_FALSCH As Message

    'Metformat und Landscapeformat
    Public Shared QUERFORMAT_NICHT_MOEGLICH As Message
    Public Shared LAENGSFORMAT_NICHT_MOEGLICH As Message
    Public Shared WARNUNG_VELTEREX_MODULE_KURZE_SEITE_GEKLEMMT As Message
    Public Shared NASCHUTZ_NICHT_GEWAEHLT As Message

    'KNOWHOW_Fachbegriff
    'SPG
    Public Shared MANUELE_NACHVERSCHALTUNG As Message
    Public Shared MANUELLE_NACHVERSCHALTUNG_KEINE_AUSLEGUNG_GEFUNDEN As Message


    'Spannungsabfall
    Public Shared SPANNUNGSABFALLZUHOCH As Message


    'Speicher Integriert
    Public Shared SPEICHERINTEGRIERT_NACHVERSCHALTUNG As Message
    Public Shared SPEICHERINTEGRIERT_SPEICHERFILTER As Message
    Public Shared SPEICHERINTEGRIERT_SPEICHERFILTER_WARNUNG As Message
    Public Shared MANUELLE_NACHVERSCHALTUNG_SPEICHERWECHSELRICHTER As Message

    Public Shared DACHZEICHNUNG_PV_SPEICHER_NICHT_MOEGLICH As Message

    'Solar Edge : 3 Party Optimierungen verworfen

    Public Shared SOLAREDGE_3PARTY_OPTIMIZER_VERWORFEN As Message

    'Wechselrichterhinweis für Sungrow
    Public Shared FRONIUS_WARNUN_STROM_AUSLEGUNG As Message

    Public Shared ACTENSYS_WARNUNG_UMPPMIN As Message
    Public Shared ACTENSYS_HINWEIS As Message

    'Sunoptimo
    Public Shared SUNOPTIMO_PFLICHTFELDER_NICHT_VOLLSTAENDIG As Message

#End Region

    ''' <summary>
    ''' Translation hook used by every translating branch of ToString. It is a public shared field,
    ''' so other code can replace it at run time, and each call uses whatever it holds at that
    ''' moment; if it were set to Nothing, invoking it would throw. The shared constructor assigns
    ''' it last.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

#End Region


#Region " Members "
    Private m_Link As String
    Private m_TextKey As String
    ''' <summary>
    ''' Value and unit are optional; the constructors start both as empty strings, and ToString uses
    ''' the value-and-unit form only when both are non-empty.
    ''' </summary>
    Private m_TextValue As String
    Private m_TextUnit As String
    ''' <summary>
    ''' Decides whether ToString translates TextKey through funcGetText (True) or returns it
    ''' verbatim (False); in XML it travels as the IsMultiToString element.
    ''' </summary>
    Private m_Multilingual As Boolean
    ''' <summary>
    ''' Channel is neither written by WriteXml nor read by ReadXml, yet the shared Equals compares
    ''' it, so it counts for equality but does not survive an XML round trip.
    ''' </summary>
    Private m_Channel As String

#End Region ' Members

#Region " Init "

    ''' <summary>
    ''' Runs once, before the first use of any shared member or the first instance of Message, and
    ''' fills the whole catalogue; each assignment simply calls one of the constructors further
    ''' down. Integer literals are passed where those constructors take strings, so they are
    ''' converted implicitly; for example 458244 becomes the key "458244".
    ''' </summary>
    Shared Sub New()


#Region "messages"

        'Nachrichten für die  Panels, die nicht zugänglich sind
        AUSLEGUNG_NOTFOUND = New Message(458244, True, 0)
        AUSLEGUNG_PHASENSCHIEFLAST_ZU_GROSS = New Message(458284, True, 0)
        ' The fourth argument selects the overload with a link, so this message gets TextKey "47",
        ' Channel "1" and Link "212006".
        AUSLEGUNG_PVANZAHL_ZU_GERING = New Message(47, True, 1, 212006)
        AUSLEGUNG_GENERATORINFO_NOTHING = New Message(47, True, 1, 212006)
        VERKABELUNG_NOTFOUND = New Message(458358, True, 2)

        'Nachrichten für Tab Dachzeichnung
        DACHZEICHNUNG_LIENENKREUZEN = New Message(458404, True, 5)
        DACHZEICHNUNG_MODULEPASSENNICHT = New Message(458462, True, 6)
        DACHZEICHNUNG_MODULFELDOHNESPARRENODERPFETTEN = New Message(458528, True, 15)
        DACHZEICHNUNG_MODULFELDEROHNESPARRENODERPFETTEN = New Message(458622, True, 16)
        DACHZEICHNUNG_GESTELLSYSTEMPASSENNICHT = New Message(458720, True, 17)
        STUECKLISTE_NICHTSELEKTIERT = New Message(458800, True, 7)
        STUECKLISTE_LEER = New Message(458858, True, 9)
        STUECKLISTE_NICHTVORHANDEN = New Message(458894, True, 8)
        DACHZEICHNUNG_STOEROBJEKT_PASSTNICHT = New Message(458950, True, 20)
        DACHZEICHNUNG_STOEOBJEKT_PASST = New Message(459026, True, 21)
        DACHZEICHNUNG_STOEROBJEKT_UPDATE_PASSTNICHT = New Message(459090, True, 22)
        DACHZEICHNUNG_STOEOBJEKT_UPDATE_PASST = New Message(459180, True, 23)
        ' This message and the next reuse channel 23 from the line above, as HINWEISE_ZUVIEL does
        ' later; channel values are not unique across this catalogue.
        DACHZEICHNUNG_MODULFELDER_ABSTANDSVERLETZUNG = New Message(459258, True, 23)
        DACHZEICHNUNG_SPANNWEITE_UEBERSCHRITTEN = New Message(459350, True, 23)

        'Nachrichten für Tab Verkablung
        RABATTFALSCH = New Message(459432, True, 30)
        ' Shares key 459460 with FALSCHEEINGABE_NUMMER_STD but uses channel 99 against 100, so
        ' both show the same text while the shared Equals reports them as different.
        FALSCHE_EINGABE_GT = New Message(459460, True, 99)
        FALSCHEEINGABE_NUMMER_MIN = New Message(459514, True, 98)
        FALSCHEEINGABE_NUMMER_MAX = New Message(459568, True, 97)
        FALSCHEEINGABE_NUMMER_STD = New Message(459460, True, 100)
        FALSCHEEINGABE_NUMMER_MISSED_STD = New Message(83840, True, 101)
        FALSCHEEINGABE_EMAIL_STD = New Message(459622, True, 102)
        FALSCHEEINGABE_KOMMUNIKATIONSNUMMER_STD = New Message(459674, True, 103)
        FALSCHEEINGABE_NUMMER_ZU_GROSS = New Message(459756, True, 104)
        EINGABE_PRUEFEN = New Message(459820, True, 105)
        FALSCHEEINGABE_NULL_NICHT_ERLAUBT = New Message(459884, True, 106)
        ' KRAGARM_OK and KRAGARM_ZU_GROSS both use channel 200, which many description texts
        ' further down also use.
        KRAGARM_OK = New Message(459954, True, 200)
        KRAGARM_ZU_GROSS = New Message(459978, True, 200)
        DACHHAKEN_UEBERLASTET = New Message(460014, True, 7)
        DACHHAKEN_AUFSITZEN = New Message(460060, True, 24)
        DACHZEICHNUNG_STOCKSCHRAUBE_HOCHSICKE = New Message(460102, True, 25)
        ' Channels 511 to 519 run in sequence over the following messages, one per message, except
        ' that the two single-module-field messages both use 512.
        DACHZEICHNUNG_ALUGRID_LUECKE_ZU_GROSS = New Message(460152, True, 511)
        DACHZEICHNUNG_ALUGRID_NUR_EIN_MODULFELD = New Message(460230, True, 512)
        DACHZEICHNUNG_ALUGRID100_NUR_EIN_MODULFELD = New Message(460312, True, 512)
        DACHZEICHNUNG_ALUGRID_MODULE_IM_RANDBEREICH = New Message(460402, True, 513)
        DACHZEICHNUNG_ALUGRID_RAHMENLOSE_NICHT_MOEGLICH = New Message(460492, True, 514)
        DACHZEICHNUNG_ONEFIZALL_HOCHSICKE = New Message(460590, True, 515)
        DACHZEICHNUNG_HOCHSICKE_BFM_DK_BEFESTIGT = New Message(460660, True, 516)
        DACHZEICHNUNG_MODULE_NICHT_VERLAENGERBAR = New Message(460744, True, 517)
        DACHZEICHNUNG_MODULE_MIT_SINGLEFIXH_NICHT_MOEGLICH = New Message(460828, True, 518)
        KURZE_SEITE_KLEMMBAR_UNDEFINIERT = New Message(54028, True, 519)

        DACHZEICHNUNG_HINWEIS_MODULBEFESTIGUNG = New Message(40592, True, 530)

        'Url-katalog
        USERDACHZEICHNUNG_WARNUNG_ALUGRID_SCHNELLAST_ZU_GROSS = New Message(54124, True, 540)
        USERDACHZEICHNUNG_WARNUNG_KLEMMEN_NICHT_VORHANDEN = New Message(460932, True, 541)
        USERDACHZEICHNUNG_WARNUNG_MODULABSTAENDE_PRUEFEN = New Message(461034, True, 542)
        USERDACHZEICHNUNG_VELTEREX_ERROR_E005 = New Message(461134, True, 570)

        'Indachhinweis
        INDACH_FELDFALSCH = New Message(461174, True, 8)

#Region "Garleren"
        WELVOTIA_GARLEREN_DACH_VERFORMT = New Message(461212, True, 520)
        WELVOTIA_GARLEREN_MODULFELD_ASYMETRISCH = New Message(461276, True, 521)
        WELVOTIA_GARLEREN_LATTUNG_STATISCH_NICHT_AUSREICHEND = New Message(461356, True, 522)
        WELVOTIA_GARLEREN_ANZAHLEN_IN_STUECKLISTE = New Message(461462, True, 523)
        WELVOTIA_GARLEREN_MANUELLE_ANZ_MODULBUEGEL = New Message(461546, True, 524)
        WELVOTIA_GARLEREN_PARAMETER_PASST_NICHT_ZU_GESTELL = New Message(461632, True, 525)
        WELVOTIA_GARLEREN_LASTBERECHNUNG_DURCH_STATIKER_PRUEFEN = New Message(213414, True, 526)
        WELVOTIA_GARLEREN_ZUSAETZLICHE_DACHLATTE = New Message(36590, True, 527)
        WELVOTIA_GARLEREN_PARAMETER_PASST_NICHT_ZU_GESTELL_DACHFALSCH = New Message(415000, True, 528)
#End Region

#Region "Just-Without"
        WARNUNG_MiveTro_KEINE_STATIK = New Message(40672, True, 600)
        WARNUNG_MiveTro_KEINE_KLEMMEN_RAHMENLOSE_MODULE = New Message(461734, True, 600)

#End Region

#Region "SelraRio"
        WARNUNG_SELRARIO_MINIMAL_DIMENSION = New Message(461824, True, 610)
        WARNUNG_SELRARIO_MAXIMAL_DIMENSION = New Message(461906, True, 611)
        WARNUNG_SELRARIO_MAXIMALE_BELASTUNG = New Message(461988, True, 612)
#End Region


#Region "ObroTor"
        WARNUNG_OBROTOR_DACHNEIGUNG = New Message(462072, True, 620)
        WARNUNG_OBROTOR_MODULDICKE = New Message(462134, True, 621)
        WARNUNG_OBROTOR_MODULABMESSUNGEN = New Message(462194, True, 622)
        WARNUNG_OBROTOR_MAXIMALBELLASTUNGMODULUEBERSCHRITTEN = New Message(462266, True, 623)
        WARNUNG_OBROTOR_NACHWEIS_BEFESTIGER = New Message(462378, True, 624)
        WARNUNG_OBROTOR_NACHWEIS_SCHIENE = New Message(462456, True, 625)
        WARNUNG_OBROTOR_NACHWEIS_NEIGUNG = New Message(462528, True, 626)
        WARNUNG_OBROTOR_MODULRAHMEN = New Message(462600, True, 627)
#End Region

#Region "Rec-Tec"
        WARNUNG_RECTEC_BALLAST = New Message(462662, True, 630)
        WARNUNG_RECTEC_EUROCODE = New Message(462710, True, 631)
#End Region

#Region "IxraTec"
        IXRATEC_HINWEIS_STUEKLISTE = New Message(462760, True, 639)
        WARNUNG_IXRATEC_KEINESTATIK_BERECHNUNG_MOEGLICH = New Message(462814, True, 640)
#End Region


        MODULFALSCH = New Message(462910, True, 1)

        MODULFORMATNICHTZULAESSIG = New Message(462936, True, 10)

        'PanelHinweis
        HINWEISE_STUECKLISTE = New Message(462990, True, 98)
        HINWEISE_ZUVIEL = New Message(463034, True, 23)

        'Navigate
        ALLOWTONAVIGATE_KEINEGELAENGEKATEGORIE = New Message(463068, True, 50)
        ' Channel 10000 is also given to DUMMY below.
        ROOFELEM_MODULENICHTHINZU = New Message(463148, True, 10000)

#Region "Beschreibungstexte"
        ' Uses the five-argument constructor, so key, value and unit are all non-empty and
        ' Multilingual is True. ToString therefore takes its first branch and returns the
        ' translation of "3934", then "463202" exactly as stored, then the translation of
        ' "463226". DescValuUnit2 differs only in its channel, 9998 instead of 9999.
        DescValuUnit = New Message(3934, 463202, 463226, True, 9999)
        DescValuUnit2 = New Message(3934, 463202, 463226, True, 9998)
        ' Multilingual is False, so ToString skips translation and returns the key "463248" itself
        ' as the display text.
        DUMMY = New Message(463248, False, 10000)
        ' Channel 200 recurs through most of this block, so that value matches a group of messages
        ' rather than a single one.
        DESCSTANDORT = New Message(463286, True, 200)
        DESCPROJEKTDATEN = New Message(463318, True, 200)
        DESCKUNDENDATEN = New Message(463358, True, 200)
        DESCANSPRECHPARTNER = New Message(463406, True, 200)
        DESCVERBRAUCH = New Message(463462, True, 200)
        DESCSTANDORT_LASTEINGABEMANUEL_FAILED = New Message(463506, True, 3000)
        DESCDACHZEICHNUNG = New Message(463584, True, 200)
        Gestellsystem = New Message(463636, True, 200)
        DESCGENERATORDATEN = New Message(463688, True, 200)
        DESCDACHWAHL = New Message(463722, True, 200)
        DESCAUSLEGUNGWECHSELRICHTERFILTER = New Message(463764, True, 200)
        TOOLTIPCOSPHI = New Message(463850, True, 201)
        DESCSTUECKLISTE = New Message(463880, True, 200)
        DESCSTUECKLISTEMANUEL = New Message(463928, True, 200)
        DESCABWICKLUNG = New Message(463988, True, 200)
        DESCPREISKALKULATION = New Message(464034, True, 200)
        DESCMONITORING = New Message(464092, True, 200)
        DESCSOLARMANAGER = New Message(464138, True, 200)
        DESCAUSLEGUNG = New Message(464188, True, 200)
        DESCAUSLEGUNGACPLAN = New Message(464218, True, 200)
        INFOAUSLEGUNGSALTERNATIVE = New Message(464260, True, 200)
        FEHLERGEHEZUWECHSELRICHTERFILTER = New Message(464314, True, 200)
        DESCAUSLEGUNGALTERNATIVE = New Message(174912, True, 200)
        DESCAUSLEGUNGVERKABELUNG = New Message(67, True, 200)
        DESCPRESENTATION = New Message(80, True, 200)
        DESCWIRTSCHAFTLICHKEITSFINANZIERUNG = New Message(81, True, 200)
        DESCWIRTSCHAFTLICHKEITSANALYSE = New Message(82, True, 200)
        DESCWIRTSCHAFTLICHKEITAUSGABE = New Message(464382, True, 200)
        DESCSCHNELLAUSLEGUNG = New Message(464444, True, 200)
        MESSAGEMAXPVANZAHL = New Message(464488, True, 200)

        'Filter PV-Speicher
        DESCPVSPEICHERFILTER = New Message(464528, True, 40)
        DESCPVSPEICHERERGEBNIS = New Message(464572, True, 41)
        DESCPVSPEICHERALTERNATIVEN = New Message(464620, True, 42)
        DESCPVSPEICHERPREASENTATION = New Message(464676, True, 43)

        'Filter PV-Speicher
        PVSPEICHER_FILTER_FILTER_GESPEICHERT = New Message(464734, True, 44)
        PVSPEICHER_FILTER_KEINE_PVSPEICHER_VORHANDEN = New Message(464810, True, 45)


        ' Nine of the ten messages from here on pass key 0, True and channel 200; only
        ' DESCSABFRAGEPARAMETÈR differs, with channel 165234. Those nine hold identical field
        ' values, so Equals returns True for any pair of them and ToString translates the same key
        ' "0" for each.
        DESCAUSWAHLMODULTYP = New Message(0, True, 200)
        DESCSERVICEPAKETE = New Message(0, True, 200)
        DESCERTRAGSPROGNOSE = New Message(0, True, 200)
        DESCFINANZIERUNGSPAKETE = New Message(0, True, 200)
        DESCANGEBOTSERSTELLUNG = New Message(0, True, 200)
        DESCANLAGENUEBRWACHUNG = New Message(0, True, 200)
        DESCINSTALLATIONSHINWEIS = New Message(0, True, 200)
        DESCANGEBOT = New Message(0, True, 200)
        DESCSABFRAGEPARAMETÈR = New Message(0, True, 165234)
        DESCANLAGENDOKUMENTATION = New Message(0, True, 200)
#End Region

        AUSFALLSICHERHEIT_NICHT_GEWAEHRLEISTET = New Message(464902, True, 200)
        KVA_ZU_GROSS_UND_NICHTBLINDLEISTUNGSFAEHIGE_WR = New Message(464982, True, 200)

        'Filter Module
        MODULFILTERKEINEMODULEGEFUNDEN = New Message(465078, True, 400)

        'Filter WR
        PARAMETER_WECHSELRICHTERFILTER = New Message(465142, True, 401)
        KEINEWECHSELRICHTERVORHANDEN = New Message(465206, True, 300)
        AUSLEGUNG_WECHSELRICHTERFILTER = New Message(465266, True, 301)
        FILTER_ZURUECKSETZENDESC = New Message(465330, True, 302)


        'Generell
        COSPHIZUGROSS = New Message(465382, True, 303)

        ZUBEHOERVONWRHERSTELLERBENOETIGTVEREIFNACHT = New Message(58250, True, 304)
        ZUBEHOERVONWRHERSTELLERBENOETIGT = New Message(58340, True, 305)
        LEISTUNGSFAKTORNICHTGUELTIG = New Message(465412, True, 306)
        NSRINDEUTSCHLANDAKTIVIEREN = New Message(465482, True, 307)
        WRCOSPHIBENUTZT = New Message(465538, True, 308)

        TRAFOLOS_PRUEFEN = New Message(465572, True, 309)
        KEIN_VERBRAUCH = New Message(465608, True, 310)
        CHECKFAULT_CREDIT = New Message(465640, True, 500)
        CHECKFAULT_CREDITINVESTGROSS2 = New Message(465696, True, 501)
        CHECKFAULT_CREDITINVESTGROSS = New Message(465776, True, 502)
        CHECKFAULT_MISSINGINCOMETAX = New Message(465854, True, 503)
        CHECKFAULT_BUSINESSTAX = New Message(465930, True, 504)


        'Tooltips
        TOOLTIPSLEISTUNGSMINDERUNG = New Message(465996, True, 505)
        TOOLTIPSZINSSTEIGERUNG = New Message(153022, True, 506)
        TOOLTIPSEEG = New Message(466052, True, 507)
        TOOLTIPSBETRIEBSKOSTENSTEIGERUNG = New Message(466088, True, 208)
        TOOLTIPSBETRIEBSKOSTEN = New Message(466156, True, 215)
        TOOLTIPSINVESTITIONSKOSTEN = New Message(466204, True, 216)
        TOOLTIPKALKULATIONSZINSFUSS = New Message(466260, True, 217)
        TOOLTIPABSCHREIBUNGDAUER = New Message(466330, True, 218)
        TOOLTIPINBETRIEBNAHME = New Message(466388, True, 219)
        TOOLTIPREPERATURRUECKSTELLUNGEN = New Message(466438, True, 220)
        TOOLTIPSTEUERSATZ = New Message(466490, True, 221)
        TOOLTIPKOERPERSCHAFTEN = New Message(466532, True, 222)
        TOOLTIPSONDERABSCHREIBUNGEN = New Message(466580, True, 223)
        TOOLTIPUMSATZSTEUER = New Message(466642, True, 224)

        MAXIMAL_ANZAHL_CONTROLS_ERREICHT = New Message(466688, True, 225)


        'Finanzierungsbox
        TOOLTIPKREDITBOSCH = New Message(466756, True, 226)
        ' Wirtschaftlichkeitsanalyse  (Hilfetexte auf den drei Tabellenblättern)


        TOOLTIP_WS_BOSCH_BETRIEBSKOSTEN = New Message(466796, True, 227)
        TOOLTIP_WS_PREISSTEIGERUNG_INFO = New Message(466862, True, 228)
        TOOLTIP_WS_BOSCH_REPARATURRUECKSTELLUNG = New Message(466928, True, 229)
        TOOLTIP_WS_BOSCH_ERTRAGSSTEUER = New Message(467010, True, 230)
        WS_VERGUETUNG_INFOTEXT_ABAPRIL2012 = New Message(467074, True, 231)
        WS_VERGUETUNG_INFOTEXT = New Message(467146, True, 232)

        'Alle Hinweise aus der Dachzeichnung f blech
        ABSTANDMODULFLACHDACH_VERSCHATTUNG_MOEGLICH = New Message(467194, True, 209)
        ABSTANDMODULFLACHDACH_MONTAGE_UNMOEGLICH = New Message(467284, True, 210)
        KRAGUNG_ZUGROSS = New Message(467368, True, 211)
        SPARRENABSTAND_ZUGROSS = New Message(467402, True, 212)
        PFETTENABSTAND_ZUGROSS = New Message(467450, True, 213)
        GRUNDPROFIL_UEBERLASTET = New Message(467498, True, 214)
        ' These four messages reuse channels 226 to 229, the same values as the financing and
        ' economy tooltips above.
        BEFESTIGUNG_NICHT_AUSREICHEND = New Message(467548, True, 226)
        BEFESTIGUNGEN_NICHT_AUSREICHEND = New Message(467610, True, 227)
        DACHZEICHNUNG_MODULFELDNUREINESPARRENODERPFETTEN = New Message(467676, True, 228)
        KLEMMENFEHLERMELDUNG_KREUZUNG = New Message(467776, True, 229)

        ' Channels 300 to 303 in this part repeat those of the inverter filter and general
        ' messages above.
        USERSERVICEPAKET_BASISPAKETNICHTGEWAELT = New Message(467838, True, 300)


        'unbekannter produktname
        USERBASISEPAKET_KEINEKOMBINATIONVORHANDEN = New Message(467920, True, 301)


        'Finanzierungsbox
        USERKOSTENKALKULATION_HOCHRECHNUNGDESBETRAGS = New Message(468006, True, 302)

        'User: lagehinweis rabatt auf 0 gesetzt
        USERKOSTENKALKULATION_ANWENDERRABATT = New Message(468098, True, 303)


        'Kundendaten
        KUNDENDATEN_NAMENFALSCH = New Message(77172, True, 401)

        'Kundendaten
        KUNDENDATEN_VORFALLID_FALSCH = New Message(468174, True, 402)

        'Projektdaten
        PROJEKTDATEN_PLZ_FALSCH = New Message(468248, True, 403)

        'Metformat und Landscapeformat
        QUERFORMAT_NICHT_MOEGLICH = New Message(227782, True, 508)
        LAENGSFORMAT_NICHT_MOEGLICH = New Message(227546, True, 509)
        WARNUNG_VELTEREX_MODULE_KURZE_SEITE_GEKLEMMT = New Message(468272, True, 510)
        ' Channel 600 is shared with WARNUNG_MiveTro_KEINE_STATIK and the warning declared after
        ' it.
        NASCHUTZ_NICHT_GEWAEHLT = New Message(55878, True, 600)

#Region "KNOWHOW_Fachbegriff"
        'SPG
        MANUELE_NACHVERSCHALTUNG = New Message(468362, True, 700)
        MANUELLE_NACHVERSCHALTUNG_KEINE_AUSLEGUNG_GEFUNDEN = New Message(468426, True, 701)

        'SPG
        SPANNUNGSABFALLZUHOCH = New Message(468530, True, 702)


#End Region

        'SpeicherIntegriert

        SPEICHERINTEGRIERT_NACHVERSCHALTUNG = New Message(468576, True, 703)

        SPEICHERINTEGRIERT_SPEICHERFILTER = New Message(468664, True, 704)

        SPEICHERINTEGRIERT_SPEICHERFILTER_WARNUNG = New Message(468758, True, 705)

        MANUELLE_NACHVERSCHALTUNG_SPEICHERWECHSELRICHTER = New Message(468800, True, 706)

        DACHZEICHNUNG_PV_SPEICHER_NICHT_MOEGLICH = New Message(468900, True, 800)

        'Solar_Edge : 3-Party Optimizer
        SOLAREDGE_3PARTY_OPTIMIZER_VERWORFEN = New Message(468984, True, 900)

        'Sungrow-Warn-Message
        FRONIUS_WARNUN_STROM_AUSLEGUNG = New Message(469060, True, 2001)

        'Actensys
        ACTENSYS_WARNUNG_UMPPMIN = New Message(469124, True, 3002)
        ACTENSYS_HINWEIS = New Message(469176, True, 3001)

        'Sunoptimo
        SUNOPTIMO_PFLICHTFELDER_NICHT_VOLLSTAENDIG = New Message(469212, True, 4001)

#End Region

        ' Bound after all messages are built. Code outside cannot call ToString before this
        ' constructor has finished, so the hook is set by then unless other code later reassigns
        ' it.
        funcGetText = New delegateGetText(AddressOf Global.PVscout.Sprache.Sprache.getText)

    End Sub

#End Region ' Init

#Region "IXmlSerializable Member"

    ''' <summary>
    ''' No schema is supplied; the XML shape is defined only by what WriteXml writes and ReadXml
    ''' accepts.
    ''' </summary>
    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the message's own wrapper element, then its child elements in any order, and finally
    ''' the wrapper's end tag. Fields whose elements are absent keep their current values, so on a
    ''' new instance from the parameterless constructor TextKey, TextValue and TextUnit stay empty
    ''' while Link and Channel stay Nothing.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml

        Try
            Dim strTmp As String
            Dim strElementName As String
            ' An empty wrapper such as <Message/> has no children and no separate end tag, so it
            ' is consumed whole and no field changes.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            Else
                ' The wrapper's local name is kept so the loop can recognise its matching end tag,
                ' whatever name the caller gave the element.
                strTmp = reader.LocalName
                reader.ReadStartElement(strTmp)
            End If
            ' Start reading the elements

            Do
                ' Stop at the wrapper's end tag. Nested elements are consumed whole, so they
                ' never stop the loop early.
                If reader.LocalName = strTmp And reader.NodeType = XmlNodeType.EndElement Then Exit Do
                ' Only element nodes are dispatched; text, whitespace and comment nodes between
                ' children are stepped over with Read.
                If reader.NodeType = XmlNodeType.Element Then
                    strElementName = reader.LocalName
                Else
                    ' If the input ends before the wrapper's end tag, the method returns without
                    ' calling ReadEndElement and keeps the fields read so far.
                    If reader.Read = False Then Exit Sub
                    Continue Do
                End If
                ' Each case reads its whole child element and leaves the reader on the next node,
                ' so no element is read twice. A repeated child element overwrites the earlier
                ' value.
                Select Case strElementName
                    ' The following elements are variables of the current class
                    Case "TextKey"
                        ' ReadElementString returns the element's text and moves past its end tag;
                        ' an empty <TextKey/> yields an empty string.
                        m_TextKey = reader.ReadElementString()
                    Case "IsMultiToString"
                        ' This pairs with CStr in WriteXml, which writes True or False. Text that
                        ' CBool cannot convert raises an exception, which the Catch below logs
                        ' and passes on to the caller.
                        m_Multilingual = CBool(reader.ReadElementString)
                    Case "Link"
                        m_Link = reader.ReadElementString
                    Case "TextValue"
                        m_TextValue = reader.ReadElementString
                    Case "TextUnit"
                        m_TextUnit = reader.ReadElementString
                    Case Else
                        ' Unknown child elements and their nested content are skipped as a unit,
                        ' so XML carrying extra elements still loads. An element named Channel
                        ' also lands here, so Channel is never restored from XML.
                        reader.Skip()
                End Select
            Loop

            ' Consumes the wrapper end tag that stopped the loop, leaving the reader just after
            ' this message.
            reader.ReadEndElement()

        Catch ex As Exception
            ' Errors are logged and passed to the caller, so a partly read message is not
            ' taken as complete.
            Console.WriteLine("Fehler in Message.ReadXml: " & ex.Message & vbCrLf & ex.StackTrace)
            ' Throw without an argument rethrows the same exception with its original stack trace.
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Writes only the child elements; under the IXmlSerializable contract the caller writes the
    ''' wrapper start and end tags, which is why ReadXml reads the wrapper itself. The order here is
    ''' TextKey, IsMultiToString, Link, TextValue, TextUnit, but ReadXml accepts any order.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteElementString("TextKey", m_TextKey)
        ' CStr on a Boolean gives "True" or "False", which CBool in ReadXml turns back into the
        ' same value.
        writer.WriteElementString("IsMultiToString", CStr(m_Multilingual))
        writer.WriteElementString("Link", m_Link)
        writer.WriteElementString("TextValue", m_TextValue)
        writer.WriteElementString("TextUnit", m_TextUnit)
    End Sub

#End Region ' IXmlSerializable Member

#Region "ToString Member"

    ''' <summary>
    ''' Builds the display text from the first matching case in a fixed order: translated key with
    ''' value and unit, then the "1gis" format form, then the plain translated key, then the raw
    ''' key. Order matters: a translated message that has a unit and whose value contains "1gis" is
    ''' joined, not formatted.
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim strTemp As String = ""

        ' All three conditions must hold; a value without a unit, or an untranslated message,
        ' falls through to the tests below. The <> comparison follows Visual Basic string rules,
        ' so a Nothing value or unit counts as empty here.
        If m_TextValue <> String.Empty AndAlso m_TextUnit <> String.Empty AndAlso Multilingual Then
            'alternatives verhalten: result := m_table_fixedtext(index)&value&unit

            Dim strResult(4) As String
            ' Example: key "K", value "12" and unit "U" give translate("K") & "12" &
            ' translate("U"). strTemp is an empty string, so the two separator slots add nothing
            ' and no space appears between the parts; the value itself is never translated.
            strResult(0) = funcGetText(m_TextKey)
            strResult(1) = strTemp
            strResult(2) = m_TextValue
            strResult(3) = strTemp
            strResult(4) = funcGetText(m_TextUnit)
            Return String.Concat(strResult)

        ElseIf m_TextValue.Contains("1gis") Then
            ' The value holds several arguments separated by "#". Split turns them into a string
            ' array that String.Format takes as its argument list, so {0}, {1} and so on in the
            ' translated key text are replaced by the pieces in order, including whichever piece
            ' holds "1gis". Example: value "1gis#5#7" supplies {0}="1gis", {1}="5", {2}="7". This
            ' test runs whether or not Multilingual is set, and it needs a non-Nothing TextValue
            ' because Contains is called on it.
            Return String.Format(funcGetText(m_TextKey), m_TextValue.Split("#"c))

        ElseIf Multilingual Then ' normales behandeln: result := m_table_fixedtext(index) 
            ' The usual case for catalogue messages: translation on, and no value or no unit, so
            ' the result is just the translated key.
            Return funcGetText(m_TextKey)

        Else
            ' Without translation the key itself is the text, so a non-multilingual message can
            ' carry ready-made text in TextKey.
            Return m_TextKey
        End If

    End Function
#End Region ' ToString Member

#Region "Properties"
    ''' <summary>
    '''  Link entweder zu einem Text, einer Grafik, einer PDF, etc. oder ein Bereich des Formulars
    ''' </summary>
    Public Property Link() As String
        Get
            ' ToString never reads the link; it is only stored, written to XML, copied and
            ' compared.
            Return m_Link
        End Get
        Set(ByVal Value As String)
            m_Link = Value
        End Set
    End Property

    ''' <summary>
    ''' Either a translation key passed to funcGetText or, when Multilingual is False, the literal
    ''' text that ToString returns.
    ''' </summary>
    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(ByVal value As String)
            m_TextKey = value
        End Set
    End Property

    ''' <summary>
    ''' When it is non-empty and TextUnit is too, ToString appends it after the translated key; when
    ''' it contains "1gis", ToString splits it at "#" into format arguments.
    ''' </summary>
    Public Property TextValue() As String
        Get
            Return m_TextValue
        End Get
        Set(ByVal Value As String)
            m_TextValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Translated through funcGetText like the key, but only in the value-and-unit case of
    ''' ToString.
    ''' </summary>
    Public Property TextUnit() As String
        Get
            Return m_TextUnit
        End Get
        Set(ByVal Value As String)
            m_TextUnit = Value
        End Set
    End Property

    ''' <summary>
    ''' Optional: ob Link schon multilingual aufbereitet ist oder nicht
    ''' </summary>
    Public Property Multilingual() As Boolean
        Get
            Return m_Multilingual
        End Get
        Set(ByVal Value As Boolean)
            m_Multilingual = Value
        End Set
    End Property

    ''' <summary>
    ''' Kanal für Message
    ''' </summary>
    Public Property Channel() As String
        Get
            ' Set by the constructors and compared by Equals, but not part of the XML this class
            ' writes or reads.
            Return m_Channel
        End Get
        Set(ByVal Value As String)
            m_Channel = Value
        End Set
    End Property

#End Region ' Properties

#Region "Funktionalität"

    ''' <summary>
    ''' Platzhalter
    ''' </summary>
    Public Sub New()
        ' Only the three text fields are initialised; Link and Channel stay Nothing and
        ' Multilingual stays False until a caller sets them.
        m_TextKey = String.Empty
        m_TextValue = String.Empty
        m_TextUnit = String.Empty
    End Sub

    ''' <summary>
    ''' Nachricht mit Textschlüssel, Sprachabhängigkeit und Kanal (die Nummer, unter der die
    ''' Prüfung ihre Meldung wieder zurücksetzt, z.B. resetStatusMonitorSub(Me, CStr(100))).
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_Multilingual As Boolean, ByVal p_Channel As String)
        ' Chains to the parameterless constructor first, so TextValue and TextUnit start empty,
        ' which keeps ToString out of its value-and-unit branch.
        Me.New()
        m_TextKey = p_TextKey
        m_Multilingual = p_Multilingual
        m_Channel = p_Channel
    End Sub

    ''' <summary>
    ''' Nachricht mit Textschlüssel, Sprachabhängigkeit, Kanal und Link.
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_Multilingual As Boolean, ByVal p_Channel As String, ByVal p_Link As String)
        ' Builds on the three-argument form and adds only the Link; value and unit stay empty.
        Me.New(p_TextKey, p_Multilingual, p_Channel)
        m_Link = p_Link
    End Sub

    ''' <summary>
    ''' Nachricht mit Textschlüssel, Wert, Einheit, Sprachabhängigkeit und Kanal.
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_TextValue As String, ByVal p_TextUnit As String, ByVal p_Multilingual As Boolean, ByVal p_Channel As String)
        ' Value and unit are set after the chain, so when both are non-empty and p_Multilingual is
        ' True, ToString uses its concatenation form.
        Me.New(p_TextKey, p_Multilingual, p_Channel)
        m_TextValue = p_TextValue
        m_TextUnit = p_TextUnit
    End Sub

    'Copy Method
    ''' <summary>
    ''' Erzeugt eine Kopie von Message
    ''' </summary>
    Public Function Copy() As Message
        ' Copies all six fields into a new instance, so changing the copy, for example its
        ' TextValue, leaves the shared catalogue message untouched. The string fields share
        ' references, but strings cannot be modified in place, so this does not link the two
        ' messages.
        Try
            Dim msgCopy As New Message
            msgCopy.m_TextKey = m_TextKey
            msgCopy.m_Link = m_Link
            msgCopy.m_TextValue = m_TextValue
            msgCopy.m_Multilingual = m_Multilingual
            msgCopy.m_TextUnit = m_TextUnit
            msgCopy.m_Channel = m_Channel
            Return msgCopy
        Catch ex As Exception
            Console.WriteLine("Fehler in Message.Copy: " & ex.Message & vbCrLf & ex.StackTrace)
            ' On an exception the copy is abandoned and Nothing is returned, so callers need to
            ' handle a Nothing result.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Compares two messages by value: two Nothing references are equal, exactly one Nothing is
    ''' unequal, and otherwise all six fields must match. Because it is Shared and Shadows rather
    ''' than an override, it runs only when called explicitly; collections and other code that call
    ''' Object.Equals still compare by reference.
    ''' </summary>
    Public Shared Shadows Function Equals(ByVal objA As Message, ByVal objB As Message) As Boolean
        ' When both are Nothing the result is True, and when exactly one is Nothing the inner
        ' tests return False; only when both exist does control fall through to the field
        ' comparisons.
        If Not ((objA Is Nothing) And (objB Is Nothing)) Then
            If (objA IsNot Nothing) And (objB Is Nothing) Then
                Return False
            ElseIf (objA Is Nothing) And (objB IsNot Nothing) Then
                Return False
            End If
        Else
            Return True
        End If

        ' The = operator on strings follows Visual Basic rules, so Nothing and an empty string
        ' compare equal. A message from the parameterless constructor, whose Link is Nothing,
        ' therefore matches one whose Link is "" when the other fields agree.
        If objA.m_Link = objB.m_Link Then
        Else
            Return False
        End If


        If objA.m_TextKey = objB.m_TextKey Then
        Else
            Return False
        End If

        If objA.m_TextValue = objB.m_TextValue Then
        Else
            Return False
        End If

        If objA.m_TextUnit = objB.m_TextUnit Then
        Else
            Return False
        End If

        If objA.m_Multilingual = objB.m_Multilingual Then
        Else
            Return False
        End If

        ' Channel takes part in equality even though XML does not carry it. A message read by
        ' ReadXml into a new parameterless instance has Channel Nothing, so it is unequal to a
        ' catalogue message with, for example, channel "23".
        If objA.m_Channel = objB.m_Channel Then
        Else
            Return False
        End If

        ' Reached only when both references exist and all six fields match.
        Return True
    End Function

#End Region

End Class
End Namespace
