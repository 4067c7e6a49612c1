' Maps the inverter values onto the names used by the inverter import and the forms. The first
' group of properties forwards to members declared elsewhere in the class, some under a second
' name and WirkungsgradMax with a conversion to percent. The values declared here sit in m_ fields
' and in a few auto properties, and they travel together through three private routines:
' kopiereImportwerte takes them from another inverter, leseImportwert fills them from one XML
' element per call and reports whether it knew the name, and schreibeImportwerte writes them out
' again. The efficiency curves are not kept here; Wirkungsgradkurve appends to and reads from
' ArrWechselrichterWirkungsgradkurven.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte des Wechselrichters unter den Namen, die der Wechselrichterimport (ModPVscout.8) und
    ''' die Masken setzen und lesen; Werte in anderer Einheit rechnen hier um.
    ''' </summary>
    Partial Public Class Wechselrichter
        ''' <summary>
        ''' Defaults for a new inverter are empty texts, zeros, False, and UNBEKANNT for the DC
        ''' connector. An element missing from the XML keeps its default, because leseImportwert
        ''' assigns only on a matching name. The electrical values are Decimal; the four power
        ''' factors are Double.
        ''' </summary>
        Private m_Typ As String = String.Empty
        Private m_ID As Guid = Guid.Empty
        Private m_Datenquelle As String = String.Empty
        Private m_Hybrid As Boolean = False
        Private m_Kleinwechselrichter As Boolean = False
        Private m_SpannungStart As Decimal = 0D
        Private m_SpannungNenn As Decimal = 0D
        Private m_MaxLeistungDC As Decimal = 0D
        Private m_MaxStromDC As Decimal = 0D
        Private m_MaxStromAC As Decimal = 0D
        Private m_MaxEingangsleistung As Decimal = 0D
        Private m_Garantie As Integer = 0
        Private m_UMaxAC As Decimal = 0D
        Private m_UMinAC As Decimal = 0D
        Private m_Gewicht As Decimal = 0D
        Private m_TemperaturMax As Decimal = 0D
        Private m_TemperaturMin As Decimal = 0D
        Private m_Aufstellhoehe As Decimal = 0D
        Private m_Nachtverbrauch As Decimal = 0D
        Private m_LeistungsfaktorInduktivMin As Double = 0
        Private m_LeistungsfaktorInduktivMax As Double = 0
        Private m_LeistungsfaktorKapazitivMin As Double = 0
        Private m_LeistungsfaktorKapazitivMax As Double = 0
        Private m_Notstromfaehig As Boolean = False
        Private m_SpeicherIntegriert As Boolean = False
        Private m_Speicherleistung As Decimal = 0D
        Private m_Anschluss As Galnelio.Typ.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT

        ''' <summary>Anzahl der Einspeisephasen.</summary>
        Public Property AnzahlPhasen As Integer
            Get
                ' AnzahlPhasen and maxPpub both read AnzahlEinspeisephasen, so the import name and
                ' the filter name agree. Of the two, only AnzahlPhasen can set it.
                Return AnzahlEinspeisephasen
            End Get
            Set(value As Integer)
                AnzahlEinspeisephasen = value
            End Set
        End Property

        ''' <summary>AC-Nennleistung in W (VA).</summary>
        Public Property NennleistungAC As Decimal Implements Galnelio.Interface.Elektrik.IWechselrichter.NennleistungAC
            Get
                ' PacNenn_VA is read under four names in this file: NennleistungAC (which also
                ' implements IWechselrichter.NennleistungAC), getNennleistung_W,
                ' ACNennleistungsbereichMax, and PACAusgang_kW divided by 1000. In this file only
                ' this setter writes it.
                Return PacNenn_VA
            End Get
            Set(value As Decimal)
                PacNenn_VA = value
            End Set
        End Property

        ''' <summary>Maximale AC-Leistung in W (VA).</summary>
        Public Property MaxLeistungAC As Decimal
            Get
                ' PacMax_VA is read both here and by getMaxLeistungAC_W. No conversion happens
                ' between the VA of the field and the W of that method's name; the number is the
                ' same.
                Return PacMax_VA
            End Get
            Set(value As Decimal)
                PacMax_VA = value
            End Set
        End Property

        ''' <summary>DC-Nennleistung in W.</summary>
        Public Property NennleistungDC As Decimal
            Get
                ' NennleistungDC and DCNennleistungMax read the same PdcNenn_W, and the second one
                ' has no setter.
                Return PdcNenn_W
            End Get
            Set(value As Decimal)
                PdcNenn_W = value
            End Set
        End Property

        ''' <summary>Maximale DC-Eingangsspannung in V.</summary>
        Public Property UMaxDC As Decimal
            Get
                ' The four DC voltage properties pass their values to UdcMax_V, UdcMin_V,
                ' UmppMin_V and UmppMax_V without checking them against each other, so a minimum
                ' above its maximum is stored as given.
                Return UdcMax_V
            End Get
            Set(value As Decimal)
                UdcMax_V = value
            End Set
        End Property

        ''' <summary>Minimale DC-Eingangsspannung in V.</summary>
        Public Property UMinDC As Decimal
            Get
                Return UdcMin_V
            End Get
            Set(value As Decimal)
                UdcMin_V = value
            End Set
        End Property

        ''' <summary>Untere MPP-Spannung in V.</summary>
        Public Property UMppMin As Decimal
            Get
                Return UmppMin_V
            End Get
            Set(value As Decimal)
                UmppMin_V = value
            End Set
        End Property

        ''' <summary>Obere MPP-Spannung in V.</summary>
        Public Property UMppMax As Decimal
            Get
                Return UmppMax_V
            End Get
            Set(value As Decimal)
                UmppMax_V = value
            End Set
        End Property

        ''' <summary>Europäischer Wirkungsgrad, absolut (0,97).</summary>
        Public Property WirkungsgradEuro As Decimal
            Get
                ' WirkungsgradEuro keeps the absolute fraction exactly as given; unlike
                ' WirkungsgradMax, it does not scale by 100.
                Return EtaEuro_Absolute
            End Get
            Set(value As Decimal)
                EtaEuro_Absolute = value
            End Set
        End Property

        ''' <summary>Maximaler Wirkungsgrad, absolut (0,98).</summary>
        Public Property WirkungsgradMaxKorrigiert As Decimal
            Get
                ' WirkungsgradMaxKorrigiert and WirkungsgradMax share EtaMax_Absolute. Setting
                ' 0.98 here makes WirkungsgradMax return 98, and setting 98 there makes this
                ' property return 0.98.
                Return EtaMax_Absolute
            End Get
            Set(value As Decimal)
                EtaMax_Absolute = value
            End Set
        End Property

        ''' <summary>Eigenverbrauch in W.</summary>
        Public Property Eigenverbrauch As Decimal
            Get
                ' Eigenverbrauch_W is a separate member from Nachtverbrauch below, and the two
                ' values are stored apart.
                Return Eigenverbrauch_W
            End Get
            Set(value As Decimal)
                Eigenverbrauch_W = value
            End Set
        End Property

        ''' <summary>Technologie (trafolos, mit Trafo).</summary>
        Public Property WRTechnologie As Galnelio.Typ.WechselrichterTechnologie
            Get
                Return WechselrichterTechnologie
            End Get
            Set(value As Galnelio.Typ.WechselrichterTechnologie)
                WechselrichterTechnologie = value
            End Set
        End Property

        ''' <summary>Ob der Wechselrichter im Freien stehen darf.</summary>
        Public Property Aussenaufstellung As Boolean
            Get
                ' Aussenaufstellung writes Outdoor, so the import name and the class's own flag
                ' are one value.
                Return Outdoor
            End Get
            Set(value As Boolean)
                Outdoor = value
            End Set
        End Property

        ''' <summary>Bezeichnung des Wechselrichters.</summary>
        Public Property Name As String
            Get
                ' Name is an alias: it and getName both read Bezeichnung, and setting Name sets
                ' Bezeichnung.
                Return Bezeichnung
            End Get
            Set(value As String)
                Bezeichnung = value
            End Set
        End Property

        ''' <summary>Maximaler Wirkungsgrad in Prozent (98 für 0,98).</summary>
        Public Property WirkungsgradMax As Decimal
            Get
                ' Example: an EtaMax_Absolute of 0.975 reads as 97.5, and setting 97.5 stores
                ' 0.975. Decimal arithmetic keeps this round trip exact, with no binary rounding.
                Return EtaMax_Absolute * 100D
            End Get
            Set(value As Decimal)
                ' Whatever is set is taken as a percentage, so a value already given as a
                ' fraction, such as 0.98, would be stored as 0.0098.
                EtaMax_Absolute = value / 100D
            End Set
        End Property

        ''' <summary>Typenbezeichnung; leer bei den Einträgen des Imports.</summary>
        Public Property Typ As String
            Get
                Return m_Typ
            End Get
            Set(value As String)
                m_Typ = value
            End Set
        End Property

        ''' <summary>Kennung des Datenbankeintrags.</summary>
        Public Property ID As Guid
            Get
                ' Nothing in this file creates a new Guid, so a new inverter keeps the field's
                ' initial value until one is assigned here or read from the ID element.
                Return m_ID
            End Get
            Set(value As Guid)
                m_ID = value
            End Set
        End Property

        ''' <summary>Quelle der Daten.</summary>
        Public Property Datenquelle As String
            Get
                Return m_Datenquelle
            End Get
            Set(value As String)
                m_Datenquelle = value
            End Set
        End Property

        ''' <summary>Ob der Wechselrichter ein Hybridwechselrichter (mit Batterieeingang) ist.</summary>
        Public Property Hybrid As Boolean
            Get
                ' Hybrid is a plain flag; nothing here ties it to SpeicherIntegriert or
                ' Speicherleistung.
                Return m_Hybrid
            End Get
            Set(value As Boolean)
                m_Hybrid = value
            End Set
        End Property

        ''' <summary>Ob es ein Klein- (Modul-)Wechselrichter ist.</summary>
        Public Property Kleinwechselrichter As Boolean
            Get
                Return m_Kleinwechselrichter
            End Get
            Set(value As Boolean)
                m_Kleinwechselrichter = value
            End Set
        End Property

        ''' <summary>Startspannung in V.</summary>
        Public Property SpannungStart As Decimal
            Get
                Return m_SpannungStart
            End Get
            Set(value As Decimal)
                m_SpannungStart = value
            End Set
        End Property

        ''' <summary>DC-Nennspannung in V.</summary>
        Public Property SpannungNenn As Decimal
            Get
                Return m_SpannungNenn
            End Get
            Set(value As Decimal)
                m_SpannungNenn = value
            End Set
        End Property

        ''' <summary>Maximale DC-Leistung in W.</summary>
        Public Property MaxLeistungDC As Decimal
            Get
                Return m_MaxLeistungDC
            End Get
            Set(value As Decimal)
                m_MaxLeistungDC = value
            End Set
        End Property

        ''' <summary>Maximaler DC-Eingangsstrom in A.</summary>
        Public Property MaxStromDC As Decimal
            Get
                Return m_MaxStromDC
            End Get
            Set(value As Decimal)
                m_MaxStromDC = value
            End Set
        End Property

        ''' <summary>Maximaler AC-Ausgangsstrom in A.</summary>
        Public Property MaxStromAC As Decimal
            Get
                Return m_MaxStromAC
            End Get
            Set(value As Decimal)
                m_MaxStromAC = value
            End Set
        End Property

        ''' <summary>Maximale Eingangsleistung in W.</summary>
        Public Property MaxEingangsleistung As Decimal
            Get
                Return m_MaxEingangsleistung
            End Get
            Set(value As Decimal)
                m_MaxEingangsleistung = value
            End Set
        End Property

        ''' <summary>Garantie in Jahren.</summary>
        Public Property Garantie As Integer
            Get
                Return m_Garantie
            End Get
            Set(value As Integer)
                m_Garantie = value
            End Set
        End Property

        ''' <summary>Maximale Netzspannung in V.</summary>
        Public Property UMaxAC As Decimal
            Get
                Return m_UMaxAC
            End Get
            Set(value As Decimal)
                m_UMaxAC = value
            End Set
        End Property

        ''' <summary>Minimale Netzspannung in V.</summary>
        Public Property UMinAC As Decimal
            Get
                Return m_UMinAC
            End Get
            Set(value As Decimal)
                m_UMinAC = value
            End Set
        End Property

        ''' <summary>Gewicht in kg.</summary>
        Public Property Gewicht As Decimal
            Get
                Return m_Gewicht
            End Get
            Set(value As Decimal)
                m_Gewicht = value
            End Set
        End Property

        ''' <summary>Höchste Umgebungstemperatur in °C.</summary>
        Public Property TemperaturMax As Decimal
            Get
                Return m_TemperaturMax
            End Get
            Set(value As Decimal)
                m_TemperaturMax = value
            End Set
        End Property

        ''' <summary>Niedrigste Umgebungstemperatur in °C.</summary>
        Public Property TemperaturMin As Decimal
            Get
                Return m_TemperaturMin
            End Get
            Set(value As Decimal)
                m_TemperaturMin = value
            End Set
        End Property

        ''' <summary>Höchste Aufstellhöhe in m.</summary>
        Public Property Aufstellhoehe As Decimal
            Get
                Return m_Aufstellhoehe
            End Get
            Set(value As Decimal)
                m_Aufstellhoehe = value
            End Set
        End Property

        ''' <summary>Verbrauch bei Nacht in W.</summary>
        Public Property Nachtverbrauch As Decimal
            Get
                Return m_Nachtverbrauch
            End Get
            Set(value As Decimal)
                m_Nachtverbrauch = value
            End Set
        End Property

        ''' <summary>Kleinster Leistungsfaktor induktiv (-1: keine Angabe).</summary>
        Public Property LeistungsfaktorInduktivMin As Double
            Get
                ' The four power factors are Double, unlike the Decimal values above, and are read
                ' with XMLStringToDouble. The marker -1 passes through unchanged like any other
                ' number.
                Return m_LeistungsfaktorInduktivMin
            End Get
            Set(value As Double)
                m_LeistungsfaktorInduktivMin = value
            End Set
        End Property

        ''' <summary>Größter Leistungsfaktor induktiv (-1: keine Angabe).</summary>
        Public Property LeistungsfaktorInduktivMax As Double
            Get
                Return m_LeistungsfaktorInduktivMax
            End Get
            Set(value As Double)
                m_LeistungsfaktorInduktivMax = value
            End Set
        End Property

        ''' <summary>Kleinster Leistungsfaktor kapazitiv (-1: keine Angabe).</summary>
        Public Property LeistungsfaktorKapazitivMin As Double
            Get
                Return m_LeistungsfaktorKapazitivMin
            End Get
            Set(value As Double)
                m_LeistungsfaktorKapazitivMin = value
            End Set
        End Property

        ''' <summary>Größter Leistungsfaktor kapazitiv (-1: keine Angabe).</summary>
        Public Property LeistungsfaktorKapazitivMax As Double
            Get
                Return m_LeistungsfaktorKapazitivMax
            End Get
            Set(value As Double)
                m_LeistungsfaktorKapazitivMax = value
            End Set
        End Property

        ''' <summary>Ob der Wechselrichter eine Notstromversorgung hat.</summary>
        Public Property Notstromfaehig As Boolean
            Get
                Return m_Notstromfaehig
            End Get
            Set(value As Boolean)
                m_Notstromfaehig = value
            End Set
        End Property

        ''' <summary>Ob ein Speicher eingebaut ist.</summary>
        Public Property SpeicherIntegriert As Boolean
            Get
                Return m_SpeicherIntegriert
            End Get
            Set(value As Boolean)
                m_SpeicherIntegriert = value
            End Set
        End Property

        ''' <summary>Leistung des eingebauten Speichers in W.</summary>
        Public Property Speicherleistung As Decimal
            Get
                Return m_Speicherleistung
            End Get
            Set(value As Decimal)
                m_Speicherleistung = value
            End Set
        End Property

        ''' <summary>Steckverbinder der DC-Eingänge.</summary>
        Public Property Anschluss As Galnelio.Typ.Anschluss
            Get
                ' The connector object is handed out and stored as it is. The XML reader replaces
                ' it with a new object instead of filling the current one.
                Return m_Anschluss
            End Get
            Set(value As Galnelio.Typ.Anschluss)
                m_Anschluss = value
            End Set
        End Property

        ''' <summary>
        ''' Die zuletzt gesetzte Wirkungsgradkurve; jede gesetzte Kurve (eine je Eingangsspannung) kommt
        ''' zu ArrWechselrichterWirkungsgradkurven hinzu.
        ''' </summary>
        Public Property Wirkungsgradkurve As Galnelio.Datentypen.WechselrichterWirkungsgradkurve
            Get
                ' When there is no array or the array is empty, the getter returns Nothing, so a
                ' caller reading the curve has to handle Nothing.
                If ArrWechselrichterWirkungsgradkurven Is Nothing OrElse ArrWechselrichterWirkungsgradkurven.Length = 0 Then Return Nothing
                ' After curves A and B are set through this property, the getter returns B and the
                ' array ends with A, B, because the setter appends at the end.
                Return ArrWechselrichterWirkungsgradkurven(ArrWechselrichterWirkungsgradkurven.Length - 1)
            End Get
            Set(value As Galnelio.Datentypen.WechselrichterWirkungsgradkurve)
                ' The old curves are copied into a list, the new one is added, and a new array is
                ' stored, so an array a caller took from ArrWechselrichterWirkungsgradkurven
                ' earlier stays unchanged. Setting the same curve twice stores it twice, and
                ' setting Nothing appends a Nothing entry that the getter then returns.
                Dim l_Kurven As New List(Of Galnelio.Datentypen.WechselrichterWirkungsgradkurve)
                ' With no array yet, the list starts empty and the stored array ends up with
                ' exactly one entry.
                If ArrWechselrichterWirkungsgradkurven IsNot Nothing Then l_Kurven.AddRange(ArrWechselrichterWirkungsgradkurven)
                l_Kurven.Add(value)
                ArrWechselrichterWirkungsgradkurven = l_Kurven.ToArray()
            End Set
        End Property

        ''' <summary>
        ''' Returns the same value as the Name property but has no setter.
        ''' </summary>
        Public Function getName() As String
            Return Bezeichnung
        End Function

        ''' <summary>AC-Nennleistung in W.</summary>
        Public Function getNennleistung_W() As Decimal
            Return PacNenn_VA
        End Function

        ''' <summary>Maximale AC-Leistung in W.</summary>
        Public Function getMaxLeistungAC_W() As Decimal
            Return PacMax_VA
        End Function

        ''' <summary>DC-Nennleistung in W (die Obergrenze, nach der die Filter den Bereich setzen).</summary>
        Public ReadOnly Property DCNennleistungMax As Decimal
            Get
                Return PdcNenn_W
            End Get
        End Property

        ''' <summary>AC-Nennleistung in W (die Obergrenze, nach der die Filter den Bereich setzen).</summary>
        Public ReadOnly Property ACNennleistungsbereichMax As Decimal
            Get
                Return PacNenn_VA
            End Get
        End Property

        ''' <summary>Anzahl der Phasen, auf denen der Wechselrichter ins Netz einspeist.</summary>
        Public ReadOnly Property maxPpub As Integer
            Get
                Return AnzahlEinspeisephasen
            End Get
        End Property

        ''' <summary>AC-Nennleistung in kW.</summary>
        Public ReadOnly Property PACAusgang_kW As Decimal
            Get
                ' Example: a PacNenn_VA of 4600 gives 4.6. Decimal division keeps the result exact
                ' for any whole number of watts.
                Return PacNenn_VA / 1000D
            End Get
        End Property

        ''' <summary>Der Text der ersten Beschreibung.</summary>
        Public ReadOnly Property Beschreibung As String
            Get
                ' Read-only; the text comes from getBeschreibung1 on every read.
                Return getBeschreibung1()
            End Get
        End Property

        ''' <summary>Kleinster und größter Leiterquerschnitt der DC-Eingangsklemmen in mm² (für den Kabelweg bei Klemmanschluss).</summary>
        Public Property minEingangsquerschnitt_qmm As Decimal
        ''' <summary>
        ''' Both cross-sections are Decimal auto properties. Like the three properties after them,
        ''' they are copied, read and written by the routines below together with the m_ fields.
        ''' </summary>
        Public Property maxEingangsquerschnitt_qmm As Decimal

        ''' <summary>Ob der Wechselrichter für ein DC-gekoppeltes Speichersystem zugelassen ist.</summary>
        Public Property DCSpeicherSystemZugelassen As Boolean
        ''' <summary>Kennung der Batteriefähigkeit, wie die Datenbank sie führt.</summary>
        Public Property BatterieFaehig As String = String.Empty
        ''' <summary>Die Kombinationsarten (mit DC-Freischalter: JA, NEIN, GEMISCHT ...), die der Wechselrichter zulässt.</summary>
        Public Property MoeglicheKombinationsTypen As New List(Of Galnelio.Typ.EntscheidungErweitert)

        ''' <summary>Kopiert die Werte, die nur unter den Importnamen stehen.</summary>
        Private Sub kopiereImportwerte(ByVal p_Wechselrichter As Wechselrichter)
            ' Takes over every m_ field and the five auto properties of this file. The values
            ' behind the forwarding properties above sit in other members and are not copied here,
            ' and neither are UAusgangsspannung and FrequenzNenn, even though the XML routines
            ' handle them.
            m_Typ = p_Wechselrichter.m_Typ
            m_ID = p_Wechselrichter.m_ID
            m_Datenquelle = p_Wechselrichter.m_Datenquelle
            m_Hybrid = p_Wechselrichter.m_Hybrid
            m_Kleinwechselrichter = p_Wechselrichter.m_Kleinwechselrichter
            m_SpannungStart = p_Wechselrichter.m_SpannungStart
            m_SpannungNenn = p_Wechselrichter.m_SpannungNenn
            m_MaxLeistungDC = p_Wechselrichter.m_MaxLeistungDC
            m_MaxStromDC = p_Wechselrichter.m_MaxStromDC
            m_MaxStromAC = p_Wechselrichter.m_MaxStromAC
            m_MaxEingangsleistung = p_Wechselrichter.m_MaxEingangsleistung
            m_Garantie = p_Wechselrichter.m_Garantie
            m_UMaxAC = p_Wechselrichter.m_UMaxAC
            m_UMinAC = p_Wechselrichter.m_UMinAC
            m_Gewicht = p_Wechselrichter.m_Gewicht
            m_TemperaturMax = p_Wechselrichter.m_TemperaturMax
            m_TemperaturMin = p_Wechselrichter.m_TemperaturMin
            m_Aufstellhoehe = p_Wechselrichter.m_Aufstellhoehe
            m_Nachtverbrauch = p_Wechselrichter.m_Nachtverbrauch
            m_LeistungsfaktorInduktivMin = p_Wechselrichter.m_LeistungsfaktorInduktivMin
            m_LeistungsfaktorInduktivMax = p_Wechselrichter.m_LeistungsfaktorInduktivMax
            m_LeistungsfaktorKapazitivMin = p_Wechselrichter.m_LeistungsfaktorKapazitivMin
            m_LeistungsfaktorKapazitivMax = p_Wechselrichter.m_LeistungsfaktorKapazitivMax
            m_Notstromfaehig = p_Wechselrichter.m_Notstromfaehig
            m_SpeicherIntegriert = p_Wechselrichter.m_SpeicherIntegriert
            m_Speicherleistung = p_Wechselrichter.m_Speicherleistung
            m_Anschluss = p_Wechselrichter.m_Anschluss
            minEingangsquerschnitt_qmm = p_Wechselrichter.minEingangsquerschnitt_qmm
            maxEingangsquerschnitt_qmm = p_Wechselrichter.maxEingangsquerschnitt_qmm
            DCSpeicherSystemZugelassen = p_Wechselrichter.DCSpeicherSystemZugelassen
            BatterieFaehig = p_Wechselrichter.BatterieFaehig
            ' Builds a new list with the same entries, so adding or removing a combination type on
            ' one inverter leaves the other's list as it was. If the source list is Nothing, the
            ' List constructor throws ArgumentNullException.
            MoeglicheKombinationsTypen = New List(Of Galnelio.Typ.EntscheidungErweitert)(p_Wechselrichter.MoeglicheKombinationsTypen)
        End Sub

        ''' <summary>Liest ein Element der Importwerte; False, wenn es keines ist.</summary>
        Private Function leseImportwert(ByVal p_reader As XmlReader) As Boolean
            ' Dispatches by LocalName, so the order of the elements does not matter and a later
            ' element of the same name overwrites an earlier one. Each case consumes its element
            ' completely: ReadElementString leaves the reader on the node after the end tag and
            ' throws if the element has child elements.
            Select Case p_reader.LocalName
                Case "Typ" : m_Typ = p_reader.ReadElementString()
                ' XmlConvert.ToGuid throws FormatException for text that is not a Guid, an empty
                ' element included.
                Case "ID" : m_ID = XmlConvert.ToGuid(p_reader.ReadElementString())
                Case "Datenquelle" : m_Datenquelle = p_reader.ReadElementString()
                ' These Boolean elements use XmlConvert.ToBoolean, which accepts only true, false,
                ' 1 and 0 and throws FormatException for anything else. DCSpeicherSystemZugelassen
                ' below goes through XMLStringToBoolean with False as its second argument instead.
                Case "Hybrid" : m_Hybrid = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Kleinwechselrichter" : m_Kleinwechselrichter = XmlConvert.ToBoolean(p_reader.ReadElementString())
                ' The Decimal values go through XMLStringToDecimal with 0 as second argument, and
                ' Garantie goes through XMLStringToInt32. The text is taken out first, so the
                ' element is consumed whatever the conversion does.
                Case "SpannungStart" : m_SpannungStart = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "SpannungNenn" : m_SpannungNenn = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "MaxLeistungDC" : m_MaxLeistungDC = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "MaxStromDC" : m_MaxStromDC = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "MaxStromAC" : m_MaxStromAC = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "MaxEingangsleistung" : m_MaxEingangsleistung = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Garantie" : m_Garantie = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "UMaxAC" : m_UMaxAC = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "UMinAC" : m_UMinAC = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Gewicht" : m_Gewicht = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "TemperaturMax" : m_TemperaturMax = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "TemperaturMin" : m_TemperaturMin = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Aufstellhoehe" : m_Aufstellhoehe = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Nachtverbrauch" : m_Nachtverbrauch = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                ' These two members are declared elsewhere in the class and are set directly here,
                ' not through an m_ field.
                Case "UAusgangsspannung" : UAusgangsspannung = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "FrequenzNenn" : FrequenzNenn = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "LeistungsfaktorInduktivMin" : m_LeistungsfaktorInduktivMin = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "LeistungsfaktorInduktivMax" : m_LeistungsfaktorInduktivMax = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "LeistungsfaktorKapazitivMin" : m_LeistungsfaktorKapazitivMin = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "LeistungsfaktorKapazitivMax" : m_LeistungsfaktorKapazitivMax = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Notstromfaehig" : m_Notstromfaehig = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "SpeicherIntegriert" : m_SpeicherIntegriert = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Speicherleistung" : m_Speicherleistung = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "minEingangsquerschnitt_qmm" : minEingangsquerschnitt_qmm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "maxEingangsquerschnitt_qmm" : maxEingangsquerschnitt_qmm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "DCSpeicherSystemZugelassen" : DCSpeicherSystemZugelassen = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "BatterieFaehig" : BatterieFaehig = p_reader.ReadElementString()
                Case "MoeglicheKombinationsTypen"
                    ' The list is replaced before reading, so the entries read replace any set
                    ' earlier instead of being added to them. An empty element leaves an empty
                    ' list.
                    MoeglicheKombinationsTypen = New List(Of Galnelio.Typ.EntscheidungErweitert)
                    ' A self-closing element has no end tag for ReadEndElement to consume, so
                    ' ReadElementString alone takes it.
                    If p_reader.IsEmptyElement Then
                        p_reader.ReadElementString()
                    Else
                        ' Moves past the start tag onto the first child or the white space in
                        ' front of it.
                        p_reader.ReadStartElement("MoeglicheKombinationsTypen")
                        ' Runs until the reader stands on the list's own end tag; an end tag with
                        ' any other name does not stop the loop.
                        Do Until p_reader.LocalName = "MoeglicheKombinationsTypen" And p_reader.NodeType = XmlNodeType.EndElement
                            ' Every child element counts as one entry whatever its name, even
                            ' though schreibeImportwerte writes them as EntscheidungErweitert.
                            ' EntscheidungErweitert.ReadXml has to move the reader past the child,
                            ' or the loop meets the same element again.
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Dim l_Typ As New Galnelio.Typ.EntscheidungErweitert()
                                l_Typ.ReadXml(p_reader)
                                MoeglicheKombinationsTypen.Add(l_Typ)
                            ElseIf Not p_reader.Read() Then
                                ' If the input ends before the closing tag, Exit Select leaves the
                                ' Select Case and skips ReadEndElement, and the function still
                                ' returns True with the entries read so far.
                                Exit Select
                            End If
                        Loop
                        ' Consumes the closing tag, so the reader ends up on the node after the
                        ' whole list, just as after the other cases.
                        p_reader.ReadEndElement()
                    End If
                Case "Anschluss"
                    ' A new Anschluss is read, so ReadXml fills a fresh object instead of the one
                    ' m_Anschluss held before.
                    m_Anschluss = New Galnelio.Typ.Anschluss
                    m_Anschluss.ReadXml(p_reader)
                Case Else
                    ' An unknown name is left unread on the reader and reported as False, so the
                    ' caller can hand it elsewhere.
                    Return False
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Writes every value leseImportwert understands, in the same order, as sibling elements
        ''' inside whatever element the writer has open; the connector is written only when it is
        ''' set. XmlConvert gives text that does not depend on the culture, for example 0.97 with a
        ''' point and true in lower case.
        ''' </summary>
        Private Sub schreibeImportwerte(ByVal p_writer As XmlWriter)
            p_writer.WriteElementString("Typ", m_Typ)
            p_writer.WriteElementString("ID", XmlConvert.ToString(m_ID))
            p_writer.WriteElementString("Datenquelle", m_Datenquelle)
            p_writer.WriteElementString("Hybrid", XmlConvert.ToString(m_Hybrid))
            p_writer.WriteElementString("Kleinwechselrichter", XmlConvert.ToString(m_Kleinwechselrichter))
            p_writer.WriteElementString("SpannungStart", XmlConvert.ToString(m_SpannungStart))
            p_writer.WriteElementString("SpannungNenn", XmlConvert.ToString(m_SpannungNenn))
            p_writer.WriteElementString("MaxLeistungDC", XmlConvert.ToString(m_MaxLeistungDC))
            p_writer.WriteElementString("MaxStromDC", XmlConvert.ToString(m_MaxStromDC))
            p_writer.WriteElementString("MaxStromAC", XmlConvert.ToString(m_MaxStromAC))
            p_writer.WriteElementString("MaxEingangsleistung", XmlConvert.ToString(m_MaxEingangsleistung))
            p_writer.WriteElementString("Garantie", XmlConvert.ToString(m_Garantie))
            p_writer.WriteElementString("UMaxAC", XmlConvert.ToString(m_UMaxAC))
            p_writer.WriteElementString("UMinAC", XmlConvert.ToString(m_UMinAC))
            p_writer.WriteElementString("Gewicht", XmlConvert.ToString(m_Gewicht))
            p_writer.WriteElementString("TemperaturMax", XmlConvert.ToString(m_TemperaturMax))
            p_writer.WriteElementString("TemperaturMin", XmlConvert.ToString(m_TemperaturMin))
            p_writer.WriteElementString("Aufstellhoehe", XmlConvert.ToString(m_Aufstellhoehe))
            p_writer.WriteElementString("Nachtverbrauch", XmlConvert.ToString(m_Nachtverbrauch))
            ' Ausgangsspannung und Nennfrequenz, die die Wechselrichtermaske verlangt (PVscout/FrmWechselrichter.3)
            p_writer.WriteElementString("UAusgangsspannung", XmlConvert.ToString(UAusgangsspannung))
            p_writer.WriteElementString("FrequenzNenn", XmlConvert.ToString(FrequenzNenn))
            p_writer.WriteElementString("LeistungsfaktorInduktivMin", XmlConvert.ToString(m_LeistungsfaktorInduktivMin))
            p_writer.WriteElementString("LeistungsfaktorInduktivMax", XmlConvert.ToString(m_LeistungsfaktorInduktivMax))
            p_writer.WriteElementString("LeistungsfaktorKapazitivMin", XmlConvert.ToString(m_LeistungsfaktorKapazitivMin))
            p_writer.WriteElementString("LeistungsfaktorKapazitivMax", XmlConvert.ToString(m_LeistungsfaktorKapazitivMax))
            p_writer.WriteElementString("Notstromfaehig", XmlConvert.ToString(m_Notstromfaehig))
            p_writer.WriteElementString("SpeicherIntegriert", XmlConvert.ToString(m_SpeicherIntegriert))
            p_writer.WriteElementString("Speicherleistung", XmlConvert.ToString(m_Speicherleistung))
            p_writer.WriteElementString("minEingangsquerschnitt_qmm", XmlConvert.ToString(minEingangsquerschnitt_qmm))
            p_writer.WriteElementString("maxEingangsquerschnitt_qmm", XmlConvert.ToString(maxEingangsquerschnitt_qmm))
            p_writer.WriteElementString("DCSpeicherSystemZugelassen", XmlConvert.ToString(DCSpeicherSystemZugelassen))
            p_writer.WriteElementString("BatterieFaehig", BatterieFaehig)
            ' The wrapper is written even for an empty list, which comes out as a self-closing
            ' element and reads back through the IsEmptyElement branch. If the list is Nothing,
            ' For Each throws NullReferenceException.
            p_writer.WriteStartElement("MoeglicheKombinationsTypen")
            For Each l_Typ As Galnelio.Typ.EntscheidungErweitert In MoeglicheKombinationsTypen
                ' Each entry gets its own EntscheidungErweitert element, and the entry's WriteXml
                ' writes its content inside it.
                p_writer.WriteStartElement("EntscheidungErweitert")
                l_Typ.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
            ' A connector that is Nothing is left out of the XML, and reading such XML back keeps
            ' the UNBEKANNT initial value.
            If m_Anschluss IsNot Nothing Then
                p_writer.WriteStartElement("Anschluss")
                m_Anschluss.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub

    End Class

End Namespace
