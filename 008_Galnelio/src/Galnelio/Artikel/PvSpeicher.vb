' Holds one battery storage entry as an Artikel subclass, with its capacity, power ratings, flags
' and the inverter manufacturers it can be combined with. Each value lives in a private field or
' an auto-property, and the copy constructor, ReadXmlSelect and WriteXml each walk the same list
' of values. Serialization is split with the base class: WriteXml emits the base elements first
' and then this class's elements. ReadXmlSelect is called once per child element and passes any
' name it does not recognise to leseImportwert and then to MyBase. Element names, not positions,
' link reading and writing, so each name written must have a matching Case.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' PV-Speicher (Batteriespeicher) der Speicherdatenbank: Kapazität, Leistung, Anschlussart und
    ''' die Wechselrichterhersteller, mit denen er kombiniert werden kann.
    ''' </summary>
    Public Class PvSpeicher
        Inherits Artikel
        Implements Galnelio.Interface.Elektrik.IPvSpeicher

        Private m_Name As String = String.Empty
        Private m_ArtikelnummerHersteller As String = String.Empty
        ''' <summary>
        ''' Backs three properties: Energiespeicher, Kapazitaet and the read-only Kapatzitaet_Wh.
        ''' Setting either writable one changes what all three return, and only Energiespeicher is
        ''' read from and written to XML.
        ''' </summary>
        Private m_Energiespeicher As Double
        Private m_Nutzkapazitaet As Double
        Private m_StundenJahrSOC As Double
        Private m_StundenZyklusSOC As Double
        Private m_Nennleistung_W As Double
        Private m_IstDeaktiviert As Boolean
        Private m_PvSpeicherMitWR As Boolean
        Private m_Foerderfaehig As Boolean
        Private m_Netzparallel As Boolean
        ''' <summary>
        ''' Kept apart from the auto-property Zyklen; both are copied and serialized, and nothing in
        ''' this class relates the two.
        ''' </summary>
        Private m_MaxAnzahlZyklen As Integer
        ''' <summary>
        ''' Starts as the shared UNBEKANNT value. ReadXmlSelect replaces it with a new instance, and
        ''' WriteXml leaves out the element when it is Nothing.
        ''' </summary>
        Private m_Berechnungssystem As Galnelio.Typ.PVSpeicherBerechnungssystem = Galnelio.Typ.PVSpeicherBerechnungssystem.UNBEKANNT
        ''' <summary>
        ''' Starts empty rather than Nothing, so ReadXmlSelect can append to it straight away. The
        ''' copy constructor gives each copy its own list.
        ''' </summary>
        Private m_KombinierbareWechselrichterHersteller As New List(Of String)
        ''' <summary>
        ''' Nothing until set or read from XML. WriteXml then writes no Laenderfreigabe element, so
        ''' a round trip keeps it Nothing.
        ''' </summary>
        Private m_Laenderfreigabe As Laenderfreigabe.Laenderfreigabe

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copies every value of p_PvSpeicher, including ID, so the copy has the same identity as
        ''' the source until a caller assigns a new Guid. If p_PvSpeicher is Nothing, only
        ''' MyBase.New runs and every field keeps its default.
        ''' </summary>
        Public Sub New(ByVal p_PvSpeicher As PvSpeicher)
            MyBase.New(p_PvSpeicher)
            If p_PvSpeicher IsNot Nothing Then
                m_Name = p_PvSpeicher.m_Name
                m_ArtikelnummerHersteller = p_PvSpeicher.m_ArtikelnummerHersteller
                m_Energiespeicher = p_PvSpeicher.m_Energiespeicher
                m_Nutzkapazitaet = p_PvSpeicher.m_Nutzkapazitaet
                m_StundenJahrSOC = p_PvSpeicher.m_StundenJahrSOC
                m_StundenZyklusSOC = p_PvSpeicher.m_StundenZyklusSOC
                m_Nennleistung_W = p_PvSpeicher.m_Nennleistung_W
                m_IstDeaktiviert = p_PvSpeicher.m_IstDeaktiviert
                m_PvSpeicherMitWR = p_PvSpeicher.m_PvSpeicherMitWR
                m_Foerderfaehig = p_PvSpeicher.m_Foerderfaehig
                m_Netzparallel = p_PvSpeicher.m_Netzparallel
                m_MaxAnzahlZyklen = p_PvSpeicher.m_MaxAnzahlZyklen
                m_Berechnungssystem = p_PvSpeicher.m_Berechnungssystem
                ' A new list with the same strings, so adding or removing manufacturers on the
                ' copy leaves the source's list unchanged.
                m_KombinierbareWechselrichterHersteller = New List(Of String)(p_PvSpeicher.m_KombinierbareWechselrichterHersteller)
                m_Laenderfreigabe = p_PvSpeicher.m_Laenderfreigabe
                ' Auto-properties have no m_ fields reachable here, so they are copied through
                ' their public properties.
                Zyklen = p_PvSpeicher.Zyklen
                Lebensdauer = p_PvSpeicher.Lebensdauer
                Garantie = p_PvSpeicher.Garantie
                Batterietyp = p_PvSpeicher.Batterietyp
                Ladewirkungsgrad = p_PvSpeicher.Ladewirkungsgrad
                Entladewirkungsgrad = p_PvSpeicher.Entladewirkungsgrad
                Nennladeleistung = p_PvSpeicher.Nennladeleistung
                Nennentladeleistung = p_PvSpeicher.Nennentladeleistung
                MaxLadeleistung = p_PvSpeicher.MaxLadeleistung
                MaxEntladeleistung = p_PvSpeicher.MaxEntladeleistung
                Ersatzstrom = p_PvSpeicher.Ersatzstrom
                Inselfaehig = p_PvSpeicher.Inselfaehig
                Dreiphasig = p_PvSpeicher.Dreiphasig
                Erweiterbar = p_PvSpeicher.Erweiterbar
                WechselrichterIntegriert = p_PvSpeicher.WechselrichterIntegriert
                LadereglerIntegriert = p_PvSpeicher.LadereglerIntegriert
                Erstellungsdatum = p_PvSpeicher.Erstellungsdatum
                ID = p_PvSpeicher.ID
                AnzahlBatteriemodule = p_PvSpeicher.AnzahlBatteriemodule
                Kennung = p_PvSpeicher.Kennung
                Notiz = p_PvSpeicher.Notiz
                Freitext = p_PvSpeicher.Freitext
                AnzahlZellen = p_PvSpeicher.AnzahlZellen
                Schreibschutz = p_PvSpeicher.Schreibschutz
                Freigabe = p_PvSpeicher.Freigabe
                PvLadung = p_PvSpeicher.PvLadung
                Stromwertentscheidung = p_PvSpeicher.Stromwertentscheidung
                ' Called last, after every value this class declares has been copied, mirroring
                ' schreibeImportwerte at the end of WriteXml.
                kopiereImportwerte(p_PvSpeicher)
            End If
        End Sub

        ''' <summary>Name, unter dem die Wechselrichter den Speicher als kombinierbar führen.</summary>
        Public Property Name As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property

        Public Property ArtikelnummerHersteller As String
            Get
                Return m_ArtikelnummerHersteller
            End Get
            Set(value As String)
                m_ArtikelnummerHersteller = value
            End Set
        End Property

        ''' <summary>Kapazität in Wh.</summary>
        Public Property Energiespeicher As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.Energiespeicher
            Get
                Return m_Energiespeicher
            End Get
            Set(value As Double)
                m_Energiespeicher = value
            End Set
        End Property

        ''' <summary>Kapazität in Wh (die des Energiespeichers).</summary>
        Public ReadOnly Property Kapatzitaet_Wh As Double
            Get
                Return m_Energiespeicher
            End Get
        End Property

        ''' <summary>Kapazität in Wh (dieselbe wie Energiespeicher).</summary>
        Public Property Kapazitaet As Double
            Get
                Return m_Energiespeicher
            End Get
            Set(value As Double)
                m_Energiespeicher = value
            End Set
        End Property

        ''' <summary>Nutzbare Kapazität in Wh.</summary>
        Public Property Nutzkapazitaet As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.Nutzkapazitaet
            Get
                Return m_Nutzkapazitaet
            End Get
            Set(value As Double)
                m_Nutzkapazitaet = value
            End Set
        End Property

        ''' <summary>
        ''' StundenJahrSOC and StundenZyklusSOC are stored and serialized unchanged, with no range
        ''' check.
        ''' </summary>
        Public Property StundenJahrSOC As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.StundenJahrSOC
            Get
                Return m_StundenJahrSOC
            End Get
            Set(value As Double)
                m_StundenJahrSOC = value
            End Set
        End Property

        Public Property StundenZyklusSOC As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.StundenZyklusSOC
            Get
                Return m_StundenZyklusSOC
            End Get
            Set(value As Double)
                m_StundenZyklusSOC = value
            End Set
        End Property

        ''' <summary>Nennleistung in W.</summary>
        Public Property Nennleistung As Double
            Get
                Return m_Nennleistung_W
            End Get
            Set(value As Double)
                m_Nennleistung_W = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the same field as the Nennleistung property. The interface exposes the value
        ''' only through this function, because the property does not implement an interface member.
        ''' </summary>
        Public Function getNennleistung_w() As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.getNennleistung_w
            Return m_Nennleistung_W
        End Function

        Public Property IstDeaktiviert As Boolean
            Get
                Return m_IstDeaktiviert
            End Get
            Set(value As Boolean)
                m_IstDeaktiviert = value
            End Set
        End Property

        ''' <summary>
        ''' Mirrors the IstDeaktiviert property for the interface, the same way getNennleistung_w
        ''' does for Nennleistung.
        ''' </summary>
        Public Function getIstDeaktiviert() As Boolean Implements Galnelio.Interface.Elektrik.IPvSpeicher.getIstDeaktiviert
            Return m_IstDeaktiviert
        End Function

        ''' <summary>Ob der Speicher einen eigenen Wechselrichter mitbringt.</summary>
        Public Property PvSpeicherMitWR As Boolean
            Get
                Return m_PvSpeicherMitWR
            End Get
            Set(value As Boolean)
                m_PvSpeicherMitWR = value
            End Set
        End Property

        Public Property Foerderfaehig As Boolean
            Get
                Return m_Foerderfaehig
            End Get
            Set(value As Boolean)
                m_Foerderfaehig = value
            End Set
        End Property

        Public Property Netzparallel As Boolean
            Get
                Return m_Netzparallel
            End Get
            Set(value As Boolean)
                m_Netzparallel = value
            End Set
        End Property

        Public Property MaxAnzahlZyklen As Integer
            Get
                Return m_MaxAnzahlZyklen
            End Get
            Set(value As Integer)
                m_MaxAnzahlZyklen = value
            End Set
        End Property

        Public Property Berechnungssystem As Galnelio.Typ.PVSpeicherBerechnungssystem
            Get
                Return m_Berechnungssystem
            End Get
            Set(value As Galnelio.Typ.PVSpeicherBerechnungssystem)
                m_Berechnungssystem = value
            End Set
        End Property

        ''' <summary>
        ''' The getter hands out the live list, so callers that add to it change this object
        ''' directly. The setter accepts any list, including Nothing, which WriteXml treats as no
        ''' manufacturers.
        ''' </summary>
        Public Property KombinierbareWechselrichterHersteller As List(Of String)
            Get
                Return m_KombinierbareWechselrichterHersteller
            End Get
            Set(value As List(Of String))
                m_KombinierbareWechselrichterHersteller = value
            End Set
        End Property

        Public Property Laenderfreigabe As Laenderfreigabe.Laenderfreigabe
            Get
                Return m_Laenderfreigabe
            End Get
            Set(value As Laenderfreigabe.Laenderfreigabe)
                m_Laenderfreigabe = value
            End Set
        End Property

        ''' <summary>Anzahl der Vollzyklen.</summary>
        Public Property Zyklen As Integer

        ''' <summary>Lebensdauer in Jahren.</summary>
        Public Property Lebensdauer As Integer

        ''' <summary>Garantie in Jahren.</summary>
        Public Property Garantie As Integer

        ''' <summary>Zellchemie bzw. Bauart der Batterie.</summary>
        Public Property Batterietyp As String = String.Empty

        ''' <summary>Wirkungsgrad beim Laden als Anteil (0,95 = 95 %).</summary>
        Public Property Ladewirkungsgrad As Double

        ''' <summary>Wirkungsgrad beim Entladen als Anteil.</summary>
        Public Property Entladewirkungsgrad As Double

        ''' <summary>Nennladeleistung in W.</summary>
        Public Property Nennladeleistung As Double

        ''' <summary>Nennentladeleistung in W.</summary>
        Public Property Nennentladeleistung As Double

        ''' <summary>Höchste Ladeleistung in W; Decimal.MaxValue steht für keine Grenze.</summary>
        Public Property MaxLadeleistung As Double

        ''' <summary>Höchste Entladeleistung in W; Decimal.MaxValue steht für keine Grenze.</summary>
        Public Property MaxEntladeleistung As Double

        ''' <summary>
        ''' Like the other flags below, defaults to False, and this class only copies and serializes
        ''' it without reading it.
        ''' </summary>
        Public Property Ersatzstrom As Boolean

        Public Property Inselfaehig As Boolean

        Public Property Dreiphasig As Boolean

        Public Property Erweiterbar As Boolean

        Public Property WechselrichterIntegriert As Boolean

        Public Property LadereglerIntegriert As Boolean

        ''' <summary>Anlagedatum eines Benutzerspeichers.</summary>
        Public Property Erstellungsdatum As Date

        ''' <summary>Kennung des Speichers in der Benutzerdatenbank.</summary>
        Public Property ID As Guid

        ''' <summary>Anzahl der Batteriemodule, aus denen der Speicher besteht.</summary>
        Public Property AnzahlBatteriemodule As Integer

        ''' <summary>Herkunftskennung des Speichers (der Import weist Standardartikel daran ab).</summary>
        Public Property Kennung As String = String.Empty

        ' Die Werte der Speichermaske (FrmPVSpeicher), wie der Dialog sie anzeigt.
        Public Property Notiz As String = String.Empty
        Public Property Freitext As String = String.Empty
        Public Property AnzahlZellen As Integer
        Public Property Schreibschutz As Boolean
        Public Property Freigabe As Boolean
        Public Property PvLadung As Boolean
        Public Property Stromwertentscheidung As Boolean

        ''' <summary>
        ''' Returns AnzahlBatteriemodule unchanged, as a method rather than a property.
        ''' </summary>
        Public Function getAnzahlModule() As Integer
            Return AnzahlBatteriemodule
        End Function

        ''' <summary>
        ''' Clone and Copy both go through the copy constructor, so both copy exactly as deeply as
        ''' that constructor does.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return Copy()
        End Function

        Public Overrides Function Copy() As Object
            Return New PvSpeicher(Me)
        End Function

        ''' <summary>
        ''' Called with the reader on one child element and returns True once that element is
        ''' consumed. Own names are checked first, then leseImportwert, then MyBase, so a name
        ''' claimed here is never seen by the base class. For example,
        ''' &lt;Garantie&gt;5&lt;/Garantie&gt; sets Garantie to 5, and ReadElementString moves the
        ''' reader past the element.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Name" : m_Name = p_reader.ReadElementString()
                Case "ArtikelnummerHersteller" : m_ArtikelnummerHersteller = p_reader.ReadElementString()
                Case "Energiespeicher" : m_Energiespeicher = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Nutzkapazitaet" : m_Nutzkapazitaet = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "StundenJahrSOC" : m_StundenJahrSOC = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "StundenZyklusSOC" : m_StundenZyklusSOC = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Nennleistung" : m_Nennleistung_W = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "IstDeaktiviert" : m_IstDeaktiviert = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "PvSpeicherMitWR" : m_PvSpeicherMitWR = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "Foerderfaehig" : m_Foerderfaehig = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "Netzparallel" : m_Netzparallel = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "MaxAnzahlZyklen" : m_MaxAnzahlZyklen = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Zyklen" : Zyklen = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Lebensdauer" : Lebensdauer = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Garantie" : Garantie = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Batterietyp" : Batterietyp = p_reader.ReadElementString()
                Case "Ladewirkungsgrad" : Ladewirkungsgrad = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Entladewirkungsgrad" : Entladewirkungsgrad = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Nennladeleistung" : Nennladeleistung = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Nennentladeleistung" : Nennentladeleistung = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "MaxLadeleistung" : MaxLadeleistung = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "MaxEntladeleistung" : MaxEntladeleistung = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Ersatzstrom" : Ersatzstrom = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "Inselfaehig" : Inselfaehig = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "Dreiphasig" : Dreiphasig = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "Erweiterbar" : Erweiterbar = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "WechselrichterIntegriert" : WechselrichterIntegriert = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "LadereglerIntegriert" : LadereglerIntegriert = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                ' Uses RoundtripKind, as WriteXml does, so the DateTimeKind of Erstellungsdatum
                ' survives a save and load. Unlike the helper-parsed fields, XmlConvert.ToDateTime
                ' throws FormatException on malformed text.
                Case "Erstellungsdatum" : Erstellungsdatum = XmlConvert.ToDateTime(p_reader.ReadElementString(), XmlDateTimeSerializationMode.RoundtripKind)
                ' New Guid throws FormatException if the text is not a Guid. The default format
                ' written by ID.ToString() in WriteXml parses back unchanged.
                Case "ID" : ID = New Guid(p_reader.ReadElementString())
                Case "AnzahlBatteriemodule" : AnzahlBatteriemodule = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Berechnungssystem"
                    ' A fresh instance reads its own content from the reader, so a loaded value
                    ' never shares an object with the shared UNBEKANNT default.
                    m_Berechnungssystem = New Galnelio.Typ.PVSpeicherBerechnungssystem
                    m_Berechnungssystem.ReadXml(p_reader)
                ' The element name is singular and must match the one WriteXml uses. Each
                ' occurrence appends one entry, so <…>A</…><…>B</…> adds two. Reading into an
                ' object whose list already has entries keeps those entries and may duplicate
                ' them.
                Case "KombinierbarerWechselrichterHersteller"
                    m_KombinierbareWechselrichterHersteller.Add(p_reader.ReadElementString())
                Case "Laenderfreigabe"
                    ' Replaced rather than filled in, so a previously shared instance from the
                    ' copy constructor is not changed by reading.
                    m_Laenderfreigabe = New Laenderfreigabe.Laenderfreigabe
                    m_Laenderfreigabe.ReadXml(p_reader)
                Case Else
                    ' Import values are tried before the base class; leseImportwert returning True
                    ' means it consumed the element.
                    If leseImportwert(p_reader) Then Return True
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            ' Reached only after one of the named cases above has consumed its element.
            Return True
        End Function

        ''' <summary>
        ''' The base elements come first, then this class's values in a fixed order. The order only
        ''' affects file layout, because ReadXmlSelect dispatches by name. Doubles and booleans go
        ''' through XmlConvert, so they are written culture-independently: 0.95 appears as "0.95"
        ''' and a flag as "true" or "false", whatever the user's locale.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString("Name", m_Name)
            p_writer.WriteElementString("ArtikelnummerHersteller", m_ArtikelnummerHersteller)
            p_writer.WriteElementString("Energiespeicher", XmlConvert.ToString(m_Energiespeicher))
            p_writer.WriteElementString("Nutzkapazitaet", XmlConvert.ToString(m_Nutzkapazitaet))
            p_writer.WriteElementString("StundenJahrSOC", XmlConvert.ToString(m_StundenJahrSOC))
            p_writer.WriteElementString("StundenZyklusSOC", XmlConvert.ToString(m_StundenZyklusSOC))
            p_writer.WriteElementString("Nennleistung", XmlConvert.ToString(m_Nennleistung_W))
            p_writer.WriteElementString("IstDeaktiviert", XmlConvert.ToString(m_IstDeaktiviert))
            p_writer.WriteElementString("PvSpeicherMitWR", XmlConvert.ToString(m_PvSpeicherMitWR))
            p_writer.WriteElementString("Foerderfaehig", XmlConvert.ToString(m_Foerderfaehig))
            p_writer.WriteElementString("Netzparallel", XmlConvert.ToString(m_Netzparallel))
            p_writer.WriteElementString("MaxAnzahlZyklen", XmlConvert.ToString(m_MaxAnzahlZyklen))
            p_writer.WriteElementString("Zyklen", XmlConvert.ToString(Zyklen))
            p_writer.WriteElementString("Lebensdauer", XmlConvert.ToString(Lebensdauer))
            p_writer.WriteElementString("Garantie", XmlConvert.ToString(Garantie))
            p_writer.WriteElementString("Batterietyp", Batterietyp)
            p_writer.WriteElementString("Ladewirkungsgrad", XmlConvert.ToString(Ladewirkungsgrad))
            p_writer.WriteElementString("Entladewirkungsgrad", XmlConvert.ToString(Entladewirkungsgrad))
            p_writer.WriteElementString("Nennladeleistung", XmlConvert.ToString(Nennladeleistung))
            p_writer.WriteElementString("Nennentladeleistung", XmlConvert.ToString(Nennentladeleistung))
            p_writer.WriteElementString("MaxLadeleistung", XmlConvert.ToString(MaxLadeleistung))
            p_writer.WriteElementString("MaxEntladeleistung", XmlConvert.ToString(MaxEntladeleistung))
            p_writer.WriteElementString("Ersatzstrom", XmlConvert.ToString(Ersatzstrom))
            p_writer.WriteElementString("Inselfaehig", XmlConvert.ToString(Inselfaehig))
            p_writer.WriteElementString("Dreiphasig", XmlConvert.ToString(Dreiphasig))
            p_writer.WriteElementString("Erweiterbar", XmlConvert.ToString(Erweiterbar))
            p_writer.WriteElementString("WechselrichterIntegriert", XmlConvert.ToString(WechselrichterIntegriert))
            p_writer.WriteElementString("LadereglerIntegriert", XmlConvert.ToString(LadereglerIntegriert))
            ' RoundtripKind keeps the time-zone kind so that ReadXmlSelect can restore the same
            ' DateTimeKind.
            p_writer.WriteElementString("Erstellungsdatum", XmlConvert.ToString(Erstellungsdatum, XmlDateTimeSerializationMode.RoundtripKind))
            ' Written in the default Guid text form, which New Guid in ReadXmlSelect accepts.
            p_writer.WriteElementString("ID", ID.ToString())
            p_writer.WriteElementString("AnzahlBatteriemodule", XmlConvert.ToString(AnzahlBatteriemodule))
            ' Skipped when Nothing. On reading, the field then keeps whatever value the object
            ' already had.
            If m_Berechnungssystem IsNot Nothing Then
                p_writer.WriteStartElement("Berechnungssystem")
                m_Berechnungssystem.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            ' One element per manufacturer, in list order, with no wrapper element. An empty list
            ' writes nothing, and reading then adds nothing.
            If m_KombinierbareWechselrichterHersteller IsNot Nothing Then
                For Each hersteller As String In m_KombinierbareWechselrichterHersteller
                    p_writer.WriteElementString("KombinierbarerWechselrichterHersteller", hersteller)
                Next
            End If
            ' Skipped when Nothing, so files without this element load with Laenderfreigabe left
            ' as Nothing.
            If m_Laenderfreigabe IsNot Nothing Then
                p_writer.WriteStartElement("Laenderfreigabe")
                m_Laenderfreigabe.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            ' Written last, after every element this class declares. On reading, leseImportwert
            ' picks these up by name wherever they appear.
            schreibeImportwerte(p_writer)
        End Sub

    End Class

End Namespace
