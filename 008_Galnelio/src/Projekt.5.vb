' Holds a solar project's settings and results as properties, most of them plain pass-through
' accessors over m_ fields. A few properties do more. The MaxAuslegungsverhaeltnis getter repairs
' out-of-range values, and the GelaendeKategorie setter tells Velterex racks on every roof drawing
' that the category has changed. The two investment setters push their combined amount into the
' economics project, and Daecherliste creates an empty list on first read. Several properties are
' aliases that share one field (Daecher, Wirtschaftlichkeit, AnschlussPlan, ACPlan). Two read-only
' totals walk every drawing in Daecherliste to count modules and sum peak power.
Imports Galnelio.Artikel
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Druck
Imports Galnelio.Helper
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ
Imports Galnelio.Stueckliste
Imports Galnelio.WetterdatenSynthese
Imports System.Xml.Serialization
''' <summary>
''' wichtige Klasse, die sämtliche konstruktionsparameter, sämtliche daten zur solaranlage enthält
''' </summary>
''' <remarks></remarks>
Partial Public Class Projekt
    Implements IXmlSerializable
    ''' <summary>
    ''' Only the getter checks the range, and it writes the repaired value back, so reading this
    ''' property can change state. The setter stores anything. For example, setting 0 or 300.01 and
    ''' then reading returns 120 from then on, while 300 and 0.5 are returned unchanged.
    ''' </summary>
    Public Property MaxAuslegungsverhaeltnis() As Decimal
        Get
            Select Case m_MaxAuslegungsverhaeltnis
                ' The two Is conditions act as an OR, so zero and negatives fall into the same
                ' branch as values above 300.
                Case Is <= 0, Is > 300
                    'Nur zwischen 0 und 300 zulassig
                    m_MaxAuslegungsverhaeltnis = 120
            End Select
            Return m_MaxAuslegungsverhaeltnis
        End Get
        Set(ByVal value As Decimal)
            m_MaxAuslegungsverhaeltnis = value
        End Set
    End Property
    ''' <summary>
    ''' Together with the Von and Bis properties below, this flag is stored as given, and no check
    ''' ties the flag to the range or requires Von to be at most Bis.
    ''' </summary>
    Public Property ACNennLeistung_TotalCheckedAuslegungsparameter() As Boolean
        Get
            Return m_ACNennLeistung_TotalCheckedAuslegungsparameter
        End Get
        Set(ByVal value As Boolean)
            m_ACNennLeistung_TotalCheckedAuslegungsparameter = value
        End Set
    End Property
    Public Property ACNennLeistungVon_TotalAuslegungsparameter() As Decimal
        Get
            Return m_ACNennLeistungVon_TotalAuslegungsparameter
        End Get
        Set(ByVal value As Decimal)
            m_ACNennLeistungVon_TotalAuslegungsparameter = value
        End Set
    End Property
    Public Property ACNennLeistungBis_TotalAuslegungsparameter() As Decimal
        Get
            Return m_ACNennLeistungBis_TotalAuslegungsparameter
        End Get
        Set(ByVal value As Decimal)
            m_ACNennLeistungBis_TotalAuslegungsparameter = value
        End Set
    End Property
    Public Property BegrenzungEinspeisewirkleistungBeachten() As Boolean
        Get
            Return m_BegrenzungEinspeisewirkleistungBeachten
        End Get
        Set(ByVal value As Boolean)
            m_BegrenzungEinspeisewirkleistungBeachten = value
        End Set
    End Property
    Public Property ManuelleModulTemperatur() As Boolean
        Get
            Return m_ManuelleModulTemperatur
        End Get
        Set(ByVal value As Boolean)
            m_ManuelleModulTemperatur = value
        End Set
    End Property
    ''' <summary>
    ''' These temperatures are stored whether or not ManuelleModulTemperatur is set, and nothing in
    ''' these accessors reads that flag, so callers decide which values apply.
    ''' </summary>
    Public Property MinModulTemperaturUoc() As Decimal
        Get
            Return m_MinModulTemperaturUoc
        End Get
        Set(ByVal value As Decimal)
            m_MinModulTemperaturUoc = value
        End Set
    End Property
    Public Property MinModulTemperaturUmpp() As Decimal
        Get
            Return m_MinModulTemperaturUmpp
        End Get
        Set(ByVal value As Decimal)
            m_MinModulTemperaturUmpp = value
        End Set
    End Property
    Public Property MaxModulTemperatur() As Decimal
        Get
            Return m_MaxModulTemperatur
        End Get
        Set(ByVal value As Decimal)
            m_MaxModulTemperatur = value
        End Set
    End Property
    ''' <summary>
    ''' The difference list and the main bill of materials use separate fields, so replacing one
    ''' never touches the other.
    ''' </summary>
    Public Property DiffStueckListe() As BillOfMaterialsListe
        Get
            Return m_DiffStueckliste
        End Get
        Set(ByVal value As BillOfMaterialsListe)
            m_DiffStueckliste = value
        End Set
    End Property
    Public Property StueckListe() As BillOfMaterialsListe
        Get
            Return m_stueckListenListe
        End Get
        Set(ByVal value As BillOfMaterialsListe)
            m_stueckListenListe = value
        End Set
    End Property
    Public Property GelaendeKategorie() As Gelaendekategorie
        Get
            Return m_GelaendeKategorie
        End Get
        Set(ByVal value As Gelaendekategorie)
            ' Racks are told only when a previous category exists, the new one differs by the
            ' type's = operator and ModPVscout.load is off. So the first assignment and
            ' assignments during loading change the field without any notification.
            If m_GelaendeKategorie IsNot Nothing AndAlso Not (m_GelaendeKategorie = value) AndAlso Not ModPVscout.load Then
                ' This goes through the Daecherliste property, so the loop runs over an empty list
                ' rather than failing when no drawings exist yet.
                For Each Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung In Daecherliste
                    If TypeOf Dachzeichnung.Gestell Is PVscout.BaseGestellsystem.Velterex Then
                        ' Only Velterex racks are told, and KieslastGeaendert gets Nothing as its
                        ' argument. Every other rack type is skipped.
                        CType(Dachzeichnung.Gestell, PVscout.BaseGestellsystem.Velterex).KieslastGeaendert(Nothing)
                    End If
                Next
            End If

            ' The new value is stored only after the loop, so while KieslastGeaendert runs this
            ' property still returns the old category on this object.
            m_GelaendeKategorie = value
        End Set
    End Property
    Public Property Windlastzone() As Typ.Windlastzone
        Get
            Return m_Windlastzone
        End Get
        Set(ByVal value As Typ.Windlastzone)
            m_Windlastzone = value
        End Set
    End Property
    Public Property Schneelastzone() As Typ.Schneelastzone
        Get
            Return m_Schneelastzone
        End Get
        Set(ByVal value As Typ.Schneelastzone)
            m_Schneelastzone = value
        End Set
    End Property
    Public Property BenutzerHNN_m() As Decimal
        Get
            Return m_BenutzerHNN_m
        End Get
        Set(ByVal value As Decimal)
            m_BenutzerHNN_m = value
        End Set
    End Property

    ''' <summary>
    ''' WirtProjekt and Wirtschaftlichkeit read and write the same field, so replacing either one
    ''' replaces both, and the investment setters below write into whichever object is current.
    ''' </summary>
    Public Property WirtProjekt() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Get
            Return m_WirtProjekt
        End Get
        Set(ByVal value As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            m_WirtProjekt = value
        End Set
    End Property
    ''' <summary>die Dachzeichnungen des Projekts, nach ID geordnet</summary>
    Public Property Daecher() As DaecherListe
        Get
            ' Reading goes through Daecherliste, so Daecher never returns Nothing. Assigning
            ' Nothing here is replaced with a fresh empty list on the next read.
            Return Daecherliste
        End Get
        Set(ByVal value As DaecherListe)
            Daecherliste = value
        End Set
    End Property
    ''' <summary>die Wirtschaftlichkeitsdaten des Projekts (dasselbe Objekt wie WirtProjekt)</summary>
    Public Property Wirtschaftlichkeit() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Get
            Return m_WirtProjekt
        End Get
        Set(ByVal value As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            m_WirtProjekt = value
        End Set
    End Property
    Public Property Investitionssumme() As Double
        Get
            Return m_Investitionssumme
        End Get
        Set(value As Double)
            ' The field is updated before the economics project is written, so if that write
            ' throws, Investitionssumme already holds the new value while GesamtsummePauschal
            ' keeps the old total.
            m_Investitionssumme = value
            ' The gross investment passed to the economics project is always the sum of both
            ' amounts. For example, 10000 plus 2500 gives 12500. m_WirtProjekt and its
            ' WirtFinanzierung must already exist, otherwise the assignment throws a
            ' NullReferenceException. CDec throws an OverflowException for NaN, Infinity or a sum
            ' outside the Decimal range.
            m_WirtProjekt.WirtFinanzierung.Investitionskosten.GesamtsummePauschal = CDec(m_Investitionssumme + m_ZusatzInvestitionssumme)
        End Set
    End Property
    Public Property ZusatzInvestitionssumme() As Double
        Get
            Return m_ZusatzInvestitionssumme
        End Get
        Set(value As Double)
            ' As in Investitionssumme, the field keeps the new value even when the following write
            ' throws.
            m_ZusatzInvestitionssumme = value
            ' This mirrors the Investitionssumme setter, so the gross value is the same whichever
            ' of the two amounts is set last. It has the same precondition that m_WirtProjekt and
            ' WirtFinanzierung are not Nothing.
            m_WirtProjekt.WirtFinanzierung.Investitionskosten.GesamtsummePauschal = CDec(m_Investitionssumme + m_ZusatzInvestitionssumme)
        End Set
    End Property
    ''' <summary>
    ''' ACAnschlussplan, AnschlussPlan and ACPlan all use m_ACAnschlussplan, so a plan set through
    ''' one name is seen through the others.
    ''' </summary>
    Public Property ACAnschlussplan() As Galnelio.ACAnschlussPlan.ACAnschlussPlan
        Get
            Return m_ACAnschlussplan
        End Get
        Set(ByVal value As Galnelio.ACAnschlussPlan.ACAnschlussPlan)
            m_ACAnschlussplan = value
        End Set
    End Property
    ''' <summary>der AC-Anschlussplan unter den Namen, unter denen Druck und Module ihn lesen</summary>
    Public Property AnschlussPlan() As Galnelio.ACAnschlussPlan.ACAnschlussPlan
        Get
            Return m_ACAnschlussplan
        End Get
        Set(ByVal value As Galnelio.ACAnschlussPlan.ACAnschlussPlan)
            m_ACAnschlussplan = value
        End Set
    End Property
    ''' <summary>
    ''' This is a read-only third name for the same plan, and its value changes whenever either
    ''' settable name is assigned.
    ''' </summary>
    Public ReadOnly Property ACPlan() As Galnelio.ACAnschlussPlan.ACAnschlussPlan
        Get
            Return m_ACAnschlussplan
        End Get
    End Property
    ''' <summary>
    ''' This is a method rather than a property, and no setter for m_Standort appears among these
    ''' members.
    ''' </summary>
    Public Function getStandort() As Galnelio.Standort.Standort
        Return m_Standort
    End Function
    Public Property BenutzeUserHersteller() As Boolean
        Get
            Return m_BenutzeUserHersteller
        End Get
        Set(ByVal value As Boolean)
            m_BenutzeUserHersteller = value
        End Set
    End Property
    Public Property BenutzeUserArtikelnummer() As Boolean
        Get
            Return m_BenutzeUserArtikelnummer
        End Get
        Set(ByVal value As Boolean)
            m_BenutzeUserArtikelnummer = value
        End Set
    End Property
    Public Property BenutzeUserBeschreibung() As Boolean
        Get
            Return m_BenutzeUserBeschreibung
        End Get
        Set(ByVal value As Boolean)
            m_BenutzeUserBeschreibung = value
        End Set
    End Property
    ''' <summary>
    ''' The custom pages and the battery chart use the same type but separate fields, so the two
    ''' print data sets stay independent.
    ''' </summary>
    Property DruckdatenEigeneSeiten() As DruckdatenEigeneSeiten
        Get
            Return m_DruckdatenEigeneSeiten
        End Get
        Set(ByVal value As DruckdatenEigeneSeiten)
            m_DruckdatenEigeneSeiten = value
        End Set
    End Property
    Property DruckdatenAkkuDiagramm() As DruckdatenEigeneSeiten
        Get
            Return m_DruckdatenAkkuDiagramm
        End Get
        Set(ByVal value As DruckdatenEigeneSeiten)
            m_DruckdatenAkkuDiagramm = value
        End Set
    End Property

    'Paramater für die Schnellplanung
    Public Property Erzeugunsgang_StandortID As String
        Get
            Return m_Erzeugunsgang_StandortID
        End Get
        Set(ByVal value As String)
            m_Erzeugunsgang_StandortID = value
        End Set
    End Property
    Public Property Erzeugungsgang_PVModul As Galnelio.Artikel.PVModul
        Get
            Return m_Erzeugungsgang_PVModul
        End Get
        Set(ByVal value As Galnelio.Artikel.PVModul)
            m_Erzeugungsgang_PVModul = value
        End Set
    End Property
    ''' <summary>
    ''' The angles are Integer, so only whole degrees can be stored and any fraction is lost when
    ''' converted to this type.
    ''' </summary>
    Public Property Erzeugungsgang_Dachneigung_Grad As Integer
        Get
            Return m_Erzeugungsgang_Dachneigung_Grad
        End Get
        Set(ByVal value As Integer)
            m_Erzeugungsgang_Dachneigung_Grad = value
        End Set
    End Property
    Public Property Erzeugungsgang_Ausrichtung_Grad As Integer
        Get
            Return m_Erzeugungsgang_Ausrichtung_Grad
        End Get
        Set(ByVal value As Integer)
            m_Erzeugungsgang_Ausrichtung_Grad = value
        End Set
    End Property
    ''' <summary>
    ''' The value is in watts, unlike Anlagenleistung_kWp further down, which reports kilowatts
    ''' peak.
    ''' </summary>
    Public Property Erzeugungsgang_Nennleistung_W As Double 'in Watt, Total-Erzeugungsgangnennleistung
        Get
            Return m_Erzeugungsgang_Nennleistung_W
        End Get
        Set(ByVal value As Double)
            m_Erzeugungsgang_Nennleistung_W = value
        End Set
    End Property
    Public Property SchnellauslegungWR As Wechselrichter
        Get
            Return m_SchnellauslegungWR
        End Get
        Set(ByVal value As Wechselrichter)
            m_SchnellauslegungWR = value
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the stored list itself, so a caller that adds or removes article
    ''' numbers changes the project directly.
    ''' </summary>
    Public Property SchnellauslegungPVMArtNr As List(Of String)
        Get
            Return m_SchnellauslegungPVMArtNr
        End Get
        Set(ByVal value As List(Of String))
            m_SchnellauslegungPVMArtNr = value
        End Set
    End Property
    ''' <summary>
    ''' As with SchnellauslegungPVMArtNr, the nested dictionary and lists are returned by reference,
    ''' and changes made through them alter the project's print data.
    ''' </summary>
    Public Property Schnellauslegungsdruckdaten As Dictionary(Of String, List(Of List(Of String)))
        Get
            Return m_Schnellauslegungsdruckdaten
        End Get
        Set(ByVal value As Dictionary(Of String, List(Of List(Of String))))
            m_Schnellauslegungsdruckdaten = value
        End Set
    End Property
    ''' <summary>
    ''' A property declared without an access modifier in a class is Public in Visual Basic, so
    ''' these load-profile members are as visible as the others.
    ''' </summary>
    Property Verbrauch_Akku_Beachten As Boolean
        Get
            Return m_Verbrauch_Akku_Beachten
        End Get
        Set(ByVal value As Boolean)
            m_Verbrauch_Akku_Beachten = value
        End Set
    End Property
    Property LastprofilTyp_Gewaehlt As String
        Get
            Return m_LastprofilTyp_Gewaehlt
        End Get
        Set(ByVal value As String)
            m_LastprofilTyp_Gewaehlt = value
        End Set
    End Property
    Public Property Lastprofil_StandardGewaehlt As String
        Get
            Return m_Lastprofil_StandardGewaehlt
        End Get
        Set(ByVal value As String)
            m_Lastprofil_StandardGewaehlt = value
        End Set
    End Property
    Public Property Lastprofil_Gesamtleistung_kWh As Decimal
        Get
            Return m_Lastprofil_Gesamtleistung_kWh
        End Get
        Set(ByVal value As Decimal)
            m_Lastprofil_Gesamtleistung_kWh = value
        End Set
    End Property
    Public Property Lastprofil_Eigenverbrauch As Boolean
        Get
            Return m_Lastprofil_Eigenverbrauch
        End Get
        Set(ByVal value As Boolean)
            m_Lastprofil_Eigenverbrauch = value
        End Set
    End Property
    Public Property Lastprofil_EigenverbrauchWert As Decimal
        Get
            Return m_Lastprofil_EigenverbrauchWert
        End Get
        Set(ByVal value As Decimal)
            m_Lastprofil_EigenverbrauchWert = value
        End Set
    End Property
    Public Property Lastprofil_AutarkiequoteWert As Decimal
        Get
            Return m_Lastprofil_AutarkiequoteWert
        End Get
        Set(ByVal value As Decimal)
            m_Lastprofil_AutarkiequoteWert = value
        End Set
    End Property
    Public Property LastprofilImportedPfad As String
        Get
            Return m_LastprofilImportedPfad
        End Get
        Set(ByVal value As String)
            m_LastprofilImportedPfad = value
        End Set
    End Property
    ''' <summary>
    ''' The imported profile object and its path are stored separately, and setting one never
    ''' updates or checks the other.
    ''' </summary>
    Public Property LastprofilImported As Lastprofil_Data
        Get
            Return m_LastprofilImported
        End Get
        Set(ByVal value As Lastprofil_Data)
            m_LastprofilImported = value
        End Set
    End Property
    Public Property Lastprofil_Datenjahr As String
        Get
            Return m_Lastprofil_Datenjahr
        End Get
        Set(ByVal value As String)
            m_Lastprofil_Datenjahr = value
        End Set
    End Property

    'wenn userdaecheranzeige deaktiviert
    'in IDaecherIntern
    'Daecher von  dachzeichnung von aufrufender Klasse übergeben, wenn userdaecheranzeige-klasse deaktiviert, da enthaltene ucModuleinDaechern nicht benötigt
    Public Property Daecherliste() As DaecherListe
        Get
            ' The list is created lazily, so every reader, including Daecher, the
            ' GelaendeKategorie setter and both totals below, gets an empty list instead of
            ' Nothing. This also happens after Nothing has been assigned.
            If m_Daecherliste Is Nothing Then m_Daecherliste = New DaecherListe
            Return m_Daecherliste
        End Get
        Set(ByVal value As DaecherListe)
            m_Daecherliste = value
        End Set
    End Property
    ''' <summary>
    ''' Anzahl Module in Daecherliste (enthält alle Dachzeichnungen in allen Daechern)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AnzahlModuleInDaecherliste() As Integer
        Get
            ' This adds getAnzahlModule for every drawing without checking PVModul, so drawings
            ' that Anlagenleistung_kWp skips are still counted here. An empty list gives 0.
            Dim sum_nModule As Integer = 0
            For Each Dze As Dachzeichnung In Daecherliste
                sum_nModule += Dze.getAnzahlModule()
            Next
            Return sum_nModule
        End Get
    End Property
    ''' <summary>
    ''' Gesamtanlagenleistung kWp
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Anlagenleistung_kWp() As Double
        Get
            ' An empty Daecherliste, or one whose drawings all lack a PVModul, gives 0.
            Dim sum_AnlagenLeistung As Double = 0
            For Each Dze As Dachzeichnung In Daecherliste
                ' Peak is divided by 1000 so the result is in kWp. For example, 20 modules at 400
                ' gives 20 * 400 / 1000 = 8 kWp. The Integer module count is widened to Double by
                ' the multiplication. A drawing without a module (a new roof) adds nothing.
                If Dze.PVModul IsNot Nothing Then sum_AnlagenLeistung += Dze.getAnzahlModule() * Dze.PVModul.Peak / 1000
            Next
            Return sum_AnlagenLeistung
        End Get
    End Property
    ''' <summary>
    ''' The discount, markup, extra row price and quantity, and sum are stored independently. None
    ''' of these setters recomputes Preiskalkulation_Summe.
    ''' </summary>
    Public Property Preiskalkulation_Rabatt() As Decimal
        Get
            Return m_Preiskalkulation_Rabatt
        End Get
        Set(ByVal value As Decimal)
            m_Preiskalkulation_Rabatt = value
        End Set
    End Property
    Private m_Preiskalkulation_Aufschlag As Decimal
    Public Property Preiskalkulation_Aufschlag() As Decimal
        Get
            Return m_Preiskalkulation_Aufschlag
        End Get
        Set(ByVal value As Decimal)
            m_Preiskalkulation_Aufschlag = value
        End Set
    End Property
    Private m_Preiskalkulation_ExtraZeile_Preis As Decimal
    Public Property Preiskalkulation_ExtraZeile_Preis() As Decimal
        Get
            Return m_Preiskalkulation_ExtraZeile_Preis
        End Get
        Set(ByVal value As Decimal)
            m_Preiskalkulation_ExtraZeile_Preis = value
        End Set
    End Property
    Private m_Preiskalkulation_ExtraZeile_Menge As Decimal
    Public Property Preiskalkulation_ExtraZeile_Menge() As Decimal
        Get
            Return m_Preiskalkulation_ExtraZeile_Menge
        End Get
        Set(ByVal value As Decimal)
            m_Preiskalkulation_ExtraZeile_Menge = value
        End Set
    End Property
    Private m_AuslegungsverhaeltnisBeachten As Boolean
    Public Property AuslegungsverhaeltnisBeachten() As Boolean
        Get
            Return m_AuslegungsverhaeltnisBeachten
        End Get
        Set(ByVal value As Boolean)
            m_AuslegungsverhaeltnisBeachten = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike MaxAuslegungsverhaeltnis, this value has no range repair, so zero, negative or very
    ''' large values are returned as set.
    ''' </summary>
    Private m_Auslegungsverhaeltnis As Decimal
    Public Property Auslegungsverhaeltnis() As Decimal
        Get
            Return m_Auslegungsverhaeltnis
        End Get
        Set(ByVal value As Decimal)
            m_Auslegungsverhaeltnis = value
        End Set
    End Property
    ''' <summary>
    ''' The automatic flag and AuslegungsverhaeltnisBeachten are plain flags that no accessor here
    ''' enforces against the stored ratio.
    ''' </summary>
    Private m_AuslegungsverhaeltnisAutomatisch As Boolean
    Public Property AuslegungsverhaeltnisAutomatisch() As Boolean
        Get
            Return m_AuslegungsverhaeltnisAutomatisch
        End Get
        Set(ByVal value As Boolean)
            m_AuslegungsverhaeltnisAutomatisch = value
        End Set
    End Property
    ''' <summary>
    ''' This flag is independent of BegrenzungEinspeisewirkleistungBeachten, and neither setter
    ''' changes the other.
    ''' </summary>
    Private m_EinspeisebegrenzungAktiv As Boolean
    Public Property EinspeisebegrenzungAktiv() As Boolean
        Get
            Return m_EinspeisebegrenzungAktiv
        End Get
        Set(ByVal value As Boolean)
            m_EinspeisebegrenzungAktiv = value
        End Set
    End Property
    ''' <summary>
    ''' The limit is kept both as a percentage and in kW, and neither setter derives one from the
    ''' other. For example, setting 70 percent leaves Einspeisebegrenzung_kW unchanged.
    ''' </summary>
    Private m_Einspeisebegrenzung_Prozent As Decimal
    Public Property Einspeisebegrenzung_Prozent() As Decimal
        Get
            Return m_Einspeisebegrenzung_Prozent
        End Get
        Set(ByVal value As Decimal)
            m_Einspeisebegrenzung_Prozent = value
        End Set
    End Property
    Private m_Einspeisebegrenzung_kW As Decimal
    Public Property Einspeisebegrenzung_kW() As Decimal
        Get
            Return m_Einspeisebegrenzung_kW
        End Get
        Set(ByVal value As Decimal)
            m_Einspeisebegrenzung_kW = value
        End Set
    End Property
    Public Property Preiskalkulation_Summe() As Decimal
        Get
            Return m_Preiskalkulation_Summe
        End Get
        Set(ByVal value As Decimal)
            m_Preiskalkulation_Summe = value
        End Set
    End Property
    ''' <summary>
    ''' The dictionary of extra price rows, keyed by Integer, is returned by reference, so callers
    ''' can add or change rows without going through the setter.
    ''' </summary>
    Public Property Preiskalkulation_ExtraZeilen() As Dictionary(Of Integer, List(Of String))
        Get
            Return m_Preiskalkulation_ExtraZeilen
        End Get
        Set(ByVal value As Dictionary(Of Integer, List(Of String)))
            m_Preiskalkulation_ExtraZeilen = value
        End Set
    End Property
End Class
