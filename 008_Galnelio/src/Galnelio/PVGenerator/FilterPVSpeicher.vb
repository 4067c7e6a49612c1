' Holds one set of filter settings for storage articles of type Artikel.PvSpeicher, stores them as
' XML through IXmlSerializable, and applies them to narrow a list of such articles. Most criteria
' come as a value paired with a _checked flag, and PVModuleVorsortieren applies a criterion only
' while its flag is set. The inverter flag, the combinable inverter manufacturer step and the
' database-origin step run on every call. WriteXml emits child elements named after the fields,
' and ReadXml matches them back by those names in any order, so the two must keep the same element
' names. The parameterless constructor sets defaults, partly taken from the global project, which
' ReadXml or Copy then overwrite; Equals compares the fields and backs the = and <> operators.
Option Strict Off
Option Explicit On
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Linq

Namespace Galnelio.PVGenerator

#Region "FilterPvModul"

    ''' <summary>
    ''' Plain settings holder whose fields are all private; the public properties are simple
    ''' pass-through accessors with no validation, so any value range is enforced only by the
    ''' callers.
    ''' </summary>
    Public Class FilterPVSpeicher
        Implements IXmlSerializable

        ''' <summary>
        ''' No schema is supplied; returning Nothing is what IXmlSerializable implementations
        ''' normally do.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Expects the reader to be positioned on this object's wrapper element. An empty wrapper
        ''' is consumed and every field keeps its constructor default. Otherwise the method steps
        ''' inside the wrapper and dispatches on each child element's local name until it meets the
        ''' matching end tag, so the order of child elements in the file does not matter.
        ''' </summary>
        Public Sub ReadXml(reader As XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim rootName As String
            Dim localName As String

            ' The empty element still has to be consumed, so that the caller's reader ends up on
            ' the next sibling rather than stuck on this element.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            ' The wrapper name is remembered so the loop can stop at its own end tag whatever name
            ' the caller used for the element.
            rootName = reader.LocalName
            reader.ReadStartElement(rootName)

            ' Both parts of the condition are evaluated (And, not AndAlso), which is harmless here
            ' because both are plain property reads. Whitespace, comments and other non-element
            ' nodes are skipped one Read at a time, and if the stream ends first the method leaves
            ' without reading an end tag.
            Do Until reader.LocalName = rootName And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType <> Xml.XmlNodeType.Element Then
                    If Not reader.Read() Then Exit Sub
                    Continue Do
                End If
                ' Each branch has to consume its whole child element, so that the next pass of the
                ' loop starts on the following sibling or on the wrapper's end tag.
                localName = reader.LocalName
                Select Case localName
                    Case "m_PVSpeicherFilterName"
                        m_PVSpeicherFilterName = CStr(reader.ReadElementString())
                    Case "m_Kapazitaet_Von_kwh"
                        ' XmlConvert reads the invariant format that XmlConvert.ToString writes in
                        ' WriteXml, so a value such as 12.5 round-trips whatever the current
                        ' culture is; text that is not a valid decimal throws.
                        m_Kapazitaet_Von_kwh = Xml.XmlConvert.ToDecimal(reader.ReadElementString)
                    Case "m_Kapazitaet_Bis_kwh"
                        m_Kapazitaet_Bis_kwh = Xml.XmlConvert.ToDecimal(reader.ReadElementString)
                    Case "m_Kapazitaet_kwh_checked"
                        ' XmlConvert.ToBoolean accepts true, false, 1 and 0, which covers the true
                        ' and false text written by WriteXml.
                        m_Kapazitaet_kwh_checked = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_Foerderfaehig"
                        m_Foerderfaehig = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_Foerderfaehig_checked"
                        m_Foerderfaehig_checked = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_Netzparallel"
                        m_Netzparallel = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_Netzparallel_checked"
                        m_Netzparallel_checked = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_Berechnungssystem"
                        ' The nested object reads itself starting on the m_Berechnungssystem
                        ' element that WriteXml opened around it, and it has to leave the reader
                        ' after that element's end tag for the loop to continue correctly.
                        m_Berechnungssystem = New PVSpeicherBerechnungssystem
                        m_Berechnungssystem.ReadXml(reader)
                    Case "m_NurEigeneArtikel"
                        m_NurEigeneArtikel = New Datenbank
                        ' Same pattern as above; the Datenbank instance replaces the ALLE default
                        ' set by the constructor.
                        m_NurEigeneArtikel.ReadXml(reader)
                    Case "m_Berechnungssystem_checked"
                        m_Berechnungssystem_checked = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_Aktuell_checked"
                        m_Aktuell_checked = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_Aktuell"
                        m_Aktuell = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_PVSpeicherHerstellerFilterListe"
                        ' The two Read calls step from the list's wrapper start tag to the content
                        ' that Helper.XML.ReadListFromXML is handed. That layout is whatever
                        ' Helper.XML.WriteListToXML produced inside the wrapper in WriteXml, so
                        ' both sides must change together.
                        reader.Read()
                        reader.Read()
                        ' WriteXml omits an empty list, so when this element is absent the field
                        ' keeps the empty list created by the constructor.
                        m_PVSpeicherHerstellerFilterListe = Helper.XML.ReadListFromXML(Of String)(reader)
                    Case "m_PVSpeicherHerstellerFilter_checked"
                        m_PVSpeicherHerstellerFilter_checked = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_PVSpeicherMitWR"
                        m_PVSpeicherMitWR = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_nurZenlalioArtikelAnzeigen"
                        m_nurZenlalioArtikelAnzeigen = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                    Case "m_CheckedArtikelnummerListe"
                        reader.Read()
                        reader.Read()
                        ' When this element is absent the field stays Nothing, because the
                        ' parameterless constructor never assigns it.
                        m_CheckedArtikelnummerListe = Helper.XML.ReadListFromXML(Of String)(reader)
                    Case "m_LandLaenderfreigabe"
                        ' Replaces the country taken from the project's user data in the
                        ' constructor with the country stored in the file.
                        m_LandLaenderfreigabe = New Laenderfreigabe.Land
                        m_LandLaenderfreigabe.ReadXml(reader)
                    Case Else
                        ' Element names the loop does not know are skipped, so files carrying
                        ' extra elements still load. ReadElementString only accepts text content,
                        ' though, so an unknown element that has child elements throws instead of
                        ' being skipped.
                        reader.ReadElementString()
                End Select
            Loop
            ' Consumes the wrapper's end tag, leaving the reader on whatever follows this object
            ' for the caller.
            reader.ReadEndElement()
        End Sub

        ''' <summary>
        ''' The caller has already opened this object's wrapper element, so only child elements are
        ''' written here. Simple values are always written. Nested objects get a wrapper named after
        ''' their field and then write their own content, and Nothing objects and empty lists are
        ''' left out, so reading such a file gives back the constructor defaults for those fields.
        ''' </summary>
        Public Sub WriteXml(writer As XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("m_PVSpeicherFilterName", m_PVSpeicherFilterName)
            ' XmlConvert.ToString produces culture-independent text, matching the XmlConvert
            ' parsing in ReadXml.
            writer.WriteElementString("m_Kapazitaet_Von_kwh", System.Xml.XmlConvert.ToString(m_Kapazitaet_Von_kwh))
            writer.WriteElementString("m_Kapazitaet_Bis_kwh", System.Xml.XmlConvert.ToString(m_Kapazitaet_Bis_kwh))
            writer.WriteElementString("m_Kapazitaet_kwh_checked", System.Xml.XmlConvert.ToString(m_Kapazitaet_kwh_checked))
            writer.WriteElementString("m_Foerderfaehig", System.Xml.XmlConvert.ToString(m_Foerderfaehig))
            writer.WriteElementString("m_Foerderfaehig_checked", System.Xml.XmlConvert.ToString(m_Foerderfaehig_checked))
            writer.WriteElementString("m_Netzparallel", System.Xml.XmlConvert.ToString(m_Netzparallel))
            writer.WriteElementString("m_Netzparallel_checked", System.Xml.XmlConvert.ToString(m_Netzparallel_checked))
            writer.WriteElementString("m_Aktuell", System.Xml.XmlConvert.ToString(m_Aktuell))
            writer.WriteElementString("m_Aktuell_checked", System.Xml.XmlConvert.ToString(m_Aktuell_checked))
            writer.WriteElementString("m_nurZenlalioArtikelAnzeigen", System.Xml.XmlConvert.ToString(m_nurZenlalioArtikelAnzeigen))
            writer.WriteElementString("m_PVSpeicherMitWR", System.Xml.XmlConvert.ToString(m_PVSpeicherMitWR))
            ' The wrapper element written here is the element that ReadXml's m_Berechnungssystem
            ' case hands to the nested ReadXml.
            If m_Berechnungssystem IsNot Nothing Then
                writer.WriteStartElement("m_Berechnungssystem")
                m_Berechnungssystem.WriteXml(writer)
                writer.WriteEndElement()
            End If
            writer.WriteElementString("m_Berechnungssystem_checked", System.Xml.XmlConvert.ToString(m_Berechnungssystem_checked))
            If m_NurEigeneArtikel IsNot Nothing Then
                writer.WriteStartElement("m_NurEigeneArtikel")
                m_NurEigeneArtikel.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If m_PVSpeicherHerstellerFilterListe IsNot Nothing Then
                ' An empty list is not written at all. On reading, the manufacturer list then
                ' comes back as the constructor's empty list.
                If m_PVSpeicherHerstellerFilterListe.Count > 0 Then
                    writer.WriteStartElement("m_PVSpeicherHerstellerFilterListe")
                    Helper.XML.WriteListToXML(Of String)(writer, m_PVSpeicherHerstellerFilterListe)
                    writer.WriteEndElement()
                End If
            End If
            writer.WriteElementString("m_PVSpeicherHerstellerFilter_checked", System.Xml.XmlConvert.ToString(m_PVSpeicherHerstellerFilter_checked))
            ' When this list is empty or Nothing, reading the file back leaves the field Nothing.
            If m_CheckedArtikelnummerListe IsNot Nothing Then
                If m_CheckedArtikelnummerListe.Count > 0 Then
                    writer.WriteStartElement("m_CheckedArtikelnummerListe")
                    Helper.XML.WriteListToXML(Of String)(writer, m_CheckedArtikelnummerListe)
                    writer.WriteEndElement()
                End If
            End If
            ' When no country is set the element is absent, and reading the file back then keeps
            ' the country the constructor took from the project.
            If m_LandLaenderfreigabe IsNot Nothing Then
                writer.WriteStartElement("m_LandLaenderfreigabe")
                m_LandLaenderfreigabe.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        ''' <summary>
        ''' Stores every argument as given. The two lists and the nested objects are kept by
        ''' reference, so later changes made through the caller's variables also show up in this
        ''' filter. p_MaxAnzahlZyklen lands in m_AnzahlMaxZyklen.
        ''' </summary>
        Public Sub New(ByVal p_PVSpeicherFilterName As String, ByVal p_Kapazitaet_Von_kwh As Decimal,
                       ByVal p_Kapazitaet_Bis_kwh As Decimal, ByVal p_Kapazitaet_kwh_checked As Boolean,
                       ByVal p_Foerderfaehig As Boolean, ByVal p_Foerderfaehig_checked As Boolean,
                       ByVal p_Netzparallel As Boolean, ByVal p_Netzparallel_checked As Boolean,
                       ByVal p_Berechnungssystem As PVSpeicherBerechnungssystem, ByVal p_Berechnungssystem_checked As Boolean,
                       ByVal p_MaxAnzahlZyklen As Integer, ByVal p_MaxAnzahlZyklen_checked As Boolean,
                       ByVal p_CheckedArtikelnummerListe As List(Of String), ByVal p_PVSpeicherHerstellerFilterListe As List(Of String),
                       ByVal p_PVSpeicherHerstellerFilter_checked As Boolean, ByVal p_PVSpeicherMitWR As Boolean,
                       ByVal p_Laenderfreigabe As Laenderfreigabe.Land,
                       ByVal p_nurZenlalioArtikelAnzeigen As Boolean,
                       ByVal p_Aktuell As Boolean, ByVal p_Aktuell_checked As Boolean, ByVal p_NurEigeneArtikel As Datenbank)
            m_PVSpeicherFilterName = p_PVSpeicherFilterName
            m_Kapazitaet_Von_kwh = p_Kapazitaet_Von_kwh
            m_Kapazitaet_Bis_kwh = p_Kapazitaet_Bis_kwh
            m_Kapazitaet_kwh_checked = p_Kapazitaet_kwh_checked
            m_Foerderfaehig = p_Foerderfaehig
            m_Foerderfaehig_checked = p_Foerderfaehig_checked
            m_Netzparallel = p_Netzparallel
            m_Netzparallel_checked = p_Netzparallel_checked
            m_AnzahlMaxZyklen = p_MaxAnzahlZyklen
            m_AnzahlMaxZyklen_checked = p_MaxAnzahlZyklen_checked
            m_Berechnungssystem = p_Berechnungssystem
            m_Berechnungssystem_checked = p_Berechnungssystem_checked
            m_PVSpeicherHerstellerFilterListe = p_PVSpeicherHerstellerFilterListe
            m_PVSpeicherHerstellerFilter_checked = p_PVSpeicherHerstellerFilter_checked
            m_CheckedArtikelnummerListe = p_CheckedArtikelnummerListe
            m_PVSpeicherMitWR = p_PVSpeicherMitWR
            m_nurZenlalioArtikelAnzeigen = p_nurZenlalioArtikelAnzeigen
            m_LandLaenderfreigabe = p_Laenderfreigabe
            m_Aktuell = p_Aktuell
            m_Aktuell_checked = p_Aktuell_checked
            m_NurEigeneArtikel = p_NurEigeneArtikel
        End Sub

        ''' <summary>
        ''' Numeric and Boolean fields assigned Nothing become 0 or False. Only the availability
        ''' criterion starts switched on, with Aktuell True, so a fresh filter keeps only articles
        ''' whose ArtikelIstVerfuegbar is True. m_CheckedArtikelnummerListe is left Nothing.
        ''' </summary>
        Public Sub New()
            m_PVSpeicherFilterName = String.Empty
            m_Kapazitaet_Von_kwh = Nothing
            m_Kapazitaet_Bis_kwh = Nothing
            m_Kapazitaet_kwh_checked = False
            m_Foerderfaehig = Nothing
            m_Foerderfaehig_checked = False
            m_Netzparallel = Nothing
            m_Netzparallel_checked = False
            m_AnzahlMaxZyklen = Nothing
            m_AnzahlMaxZyklen_checked = False
            ' Berechnungssystem starts as UNBEKANNT, but its _checked flag is False, so it does
            ' not filter until a caller switches it on.
            m_Berechnungssystem = PVSpeicherBerechnungssystem.UNBEKANNT
            m_Berechnungssystem_checked = False
            m_PVSpeicherHerstellerFilterListe = New List(Of String)
            m_PVSpeicherHerstellerFilter_checked = False
            m_nurZenlalioArtikelAnzeigen = False
            m_PVSpeicherMitWR = False
            ' The guard lets the filter be built before a global project or its user data exist.
            ' In that case the country stays Nothing, which switches the country step in
            ' PVModuleVorsortieren off.
            If g_projekt IsNot Nothing AndAlso g_projekt.Anwenderdaten IsNot Nothing Then
                m_LandLaenderfreigabe = g_projekt.Anwenderdaten.getLandLaenderfreigabe
            Else
                m_LandLaenderfreigabe = Nothing
            End If
            m_Aktuell_checked = True
            m_Aktuell = True
            ' ALLE makes the database-origin step in PVModuleVorsortieren keep every article.
            m_NurEigeneArtikel = Datenbank.ALLE
        End Sub

#Region "private Member"
        ''' <summary>
        ''' Chooses the database-origin step in PVModuleVorsortieren: ALLE, EIGENE and NICHTEIGENE
        ''' are handled there, and any other value leaves that step's result empty.
        ''' </summary>
        Private m_NurEigeneArtikel As Galnelio.Typ.Datenbank
        Private m_PVSpeicherFilterName As String
        ''' <summary>
        ''' Both capacity bounds are in kWh. PVModuleVorsortieren multiplies them by 1000 to compare
        ''' them with the article's capacity in Wh, and both bounds are inclusive.
        ''' </summary>
        Private m_Kapazitaet_Von_kwh As Decimal
        Private m_Kapazitaet_Bis_kwh As Decimal
        Private m_Kapazitaet_kwh_checked As Boolean
        ''' <summary>
        ''' Minimum cycle count: an article passes when its own MaxAnzahlZyklen is at least this
        ''' value.
        ''' </summary>
        Private m_AnzahlMaxZyklen As Integer
        Private m_AnzahlMaxZyklen_checked As Boolean
        Private m_Foerderfaehig As Boolean
        Private m_Foerderfaehig_checked As Boolean
        Private m_Aktuell As Boolean
        Private m_Aktuell_checked As Boolean
        Private m_Netzparallel As Boolean
        Private m_Netzparallel_checked As Boolean
        Private m_Berechnungssystem As PVSpeicherBerechnungssystem
        Private m_Berechnungssystem_checked As Boolean
        Private m_PVSpeicherHerstellerFilter_checked As Boolean
        ''' <summary>
        ''' Compared against the trimmed Hersteller of each article with the list's default,
        ''' case-sensitive string equality. While the criterion is checked, an empty list lets every
        ''' article through.
        ''' </summary>
        Private m_PVSpeicherHerstellerFilterListe As List(Of String)
        Private m_CheckedArtikelnummerListe As List(Of String)
        Private m_nurZenlalioArtikelAnzeigen As Boolean
        Private m_PVSpeicherMitWR As Boolean
        ''' <summary>
        ''' Nothing switches the country step off; otherwise only articles released for this
        ''' country, or carrying no release data at all, are kept.
        ''' </summary>
        Private m_LandLaenderfreigabe As Laenderfreigabe.Land
#End Region

#Region "public Accessor"

        Public Property NurEigeneArtikel As Datenbank
            Get
                Return m_NurEigeneArtikel
            End Get
            Set(ByVal value As Datenbank)
                m_NurEigeneArtikel = value
            End Set
        End Property

        Public Property PVSpeicherFilterName As String
            Get
                Return m_PVSpeicherFilterName
            End Get
            Set(ByVal value As String)
                m_PVSpeicherFilterName = value
            End Set
        End Property

        Public Property Kapazitaet_Von_kwh() As Decimal
            Get
                Return m_Kapazitaet_Von_kwh
            End Get
            Set(ByVal Value As Decimal)
                m_Kapazitaet_Von_kwh = Value
            End Set
        End Property

        Public Property Kapazitaet_Bis_kwh() As Decimal
            Get
                Return m_Kapazitaet_Bis_kwh
            End Get
            Set(ByVal Value As Decimal)
                m_Kapazitaet_Bis_kwh = Value
            End Set
        End Property

        Public Property Kapazitaet_kwh_checked() As Boolean
            Get
                Return m_Kapazitaet_kwh_checked
            End Get
            Set(ByVal Value As Boolean)
                m_Kapazitaet_kwh_checked = Value
            End Set
        End Property

        Public Property AnzahlMaxZyklen() As Integer
            Get
                Return m_AnzahlMaxZyklen
            End Get
            Set(ByVal Value As Integer)
                m_AnzahlMaxZyklen = Value
            End Set
        End Property

        Public Property AnzahlMaxZyklen_checked() As Boolean
            Get
                Return m_AnzahlMaxZyklen_checked
            End Get
            Set(ByVal Value As Boolean)
                m_AnzahlMaxZyklen_checked = Value
            End Set
        End Property

        Public Property Foerderfaehig() As Boolean
            Get
                Return m_Foerderfaehig
            End Get
            Set(ByVal Value As Boolean)
                m_Foerderfaehig = Value
            End Set
        End Property

        Public Property Foerderfaehig_checked() As Boolean
            Get
                Return m_Foerderfaehig_checked
            End Get
            Set(ByVal Value As Boolean)
                m_Foerderfaehig_checked = Value
            End Set
        End Property

        Public Property Aktuell() As Boolean
            Get
                Return m_Aktuell
            End Get
            Set(ByVal Value As Boolean)
                m_Aktuell = Value
            End Set
        End Property

        Public Property Aktuell_checked() As Boolean
            Get
                Return m_Aktuell_checked
            End Get
            Set(ByVal Value As Boolean)
                m_Aktuell_checked = Value
            End Set
        End Property

        Public Property Netzparallel() As Boolean
            Get
                Return m_Netzparallel
            End Get
            Set(ByVal Value As Boolean)
                m_Netzparallel = Value
            End Set
        End Property

        Public Property Netzparallel_checked() As Boolean
            Get
                Return m_Netzparallel_checked
            End Get
            Set(ByVal Value As Boolean)
                m_Netzparallel_checked = Value
            End Set
        End Property

        Public Property Berechnungssystem() As PVSpeicherBerechnungssystem
            Get
                Return m_Berechnungssystem
            End Get
            Set(ByVal Value As PVSpeicherBerechnungssystem)
                m_Berechnungssystem = Value
            End Set
        End Property

        Public Property Berechnungssystem_checked() As Boolean
            Get
                Return m_Berechnungssystem_checked
            End Get
            Set(ByVal Value As Boolean)
                m_Berechnungssystem_checked = Value
            End Set
        End Property

        Public Property PVSpeicherHerstellerFilter_checked() As Boolean
            Get
                Return m_PVSpeicherHerstellerFilter_checked
            End Get
            Set(ByVal Value As Boolean)
                m_PVSpeicherHerstellerFilter_checked = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored list itself, so a caller that adds to it changes this filter
        ''' directly.
        ''' </summary>
        Public Property PVSpeicherHerstellerFilterListe() As List(Of String)
            Get
                Return m_PVSpeicherHerstellerFilterListe
            End Get
            Set(ByVal Value As List(Of String))
                m_PVSpeicherHerstellerFilterListe = Value
            End Set
        End Property

        Public Property CheckedArtikelnummerListe() As List(Of String)
            Get
                Return m_CheckedArtikelnummerListe
            End Get
            Set(ByVal Value As List(Of String))
                m_CheckedArtikelnummerListe = Value
            End Set
        End Property

        Public Property NurZenlalioArtikelAnzeigen() As Boolean
            Get
                Return m_nurZenlalioArtikelAnzeigen
            End Get
            Set(ByVal Value As Boolean)
                m_nurZenlalioArtikelAnzeigen = Value
            End Set
        End Property

        Public Property PVSpeicherMitWR() As Boolean
            Get
                Return m_PVSpeicherMitWR
            End Get
            Set(ByVal Value As Boolean)
                m_PVSpeicherMitWR = Value
            End Set
        End Property

        Public Property LandLaenderfreigabe() As Laenderfreigabe.Land
            Get
                Return m_LandLaenderfreigabe
            End Get
            Set(ByVal value As Laenderfreigabe.Land)
                m_LandLaenderfreigabe = value
            End Set
        End Property
#End Region

#Region "Funktionen"

#Region "Kopieren"

        ''' <summary>
        ''' The copy starts from the parameterless constructor, including the project's current
        ''' country, and CopySpezial then writes this instance's data into it. Passing False for
        ''' onlyBaseClass asks for the full object rather than only its base part.
        ''' </summary>
        Public Overridable Function Copy() As FilterPVSpeicher
            If Me IsNot Nothing Then
                Dim objCopy As New FilterPVSpeicher()
                CopyTo(CObj(objCopy), False)
                Return objCopy
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' The target is passed ByRef as Object, so CopySpezial may replace the instance the caller
        ''' handed in. Nothing is passed as its last argument.
        ''' </summary>
        Public Overridable Sub CopyTo(ByRef p_FilterPVSpeicher As Object, onlyBaseClass As Boolean)
            If Me IsNot Nothing Then
                Dim objBase As Object = Me
                CopySpezial(objBase, p_FilterPVSpeicher, onlyBaseClass, Nothing)
            Else
                p_FilterPVSpeicher = Nothing
            End If
        End Sub

#End Region

#Region "Vergleichsfunktion"

        ''' <summary>
        ''' Handles Nothing first: two Nothing values are equal, and exactly one Nothing is unequal.
        ''' After that, fields are compared one by one and the first difference returns False. VB's
        ''' string = treats Nothing and an empty string as equal. Decimal comparison is numeric, so
        ''' 5.0 and 5.00 kWh match. Nested objects are compared through their own Equals helpers.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal objA As FilterPVSpeicher, ByVal objB As FilterPVSpeicher) As Boolean
            If objA Is Nothing And objB Is Nothing Then
                Return True
            ElseIf (Not (objA Is Nothing)) And objB Is Nothing Then
                Return False
            ElseIf objA Is Nothing And (Not (objB Is Nothing)) Then
                Return False
            End If
            If Not (objA.m_PVSpeicherFilterName = objB.m_PVSpeicherFilterName) Then Return False
            If Not objA.m_nurZenlalioArtikelAnzeigen = objB.m_nurZenlalioArtikelAnzeigen Then Return False
            If Not Base.Equals(objA.m_Berechnungssystem, objB.m_Berechnungssystem) Then Return False
            If Not Datenbank.Equals(objA.m_NurEigeneArtikel, objB.m_NurEigeneArtikel) Then Return False
            If Not objA.m_Berechnungssystem_checked = objB.m_Berechnungssystem_checked Then Return False
            If Not objA.m_Foerderfaehig = objB.m_Foerderfaehig Then Return False
            If Not objA.m_Foerderfaehig_checked = objB.m_Foerderfaehig_checked Then Return False
            If Not objA.m_Netzparallel = objB.m_Netzparallel Then Return False
            If Not objA.m_Netzparallel_checked = objB.m_Netzparallel_checked Then Return False
            If Not objA.m_Aktuell = objB.m_Aktuell Then Return False
            If Not objA.m_Aktuell_checked = objB.m_Aktuell_checked Then Return False
            If Not (objA.m_Kapazitaet_Von_kwh = objB.m_Kapazitaet_Von_kwh) Then Return False
            If Not objA.m_Kapazitaet_Bis_kwh = objB.m_Kapazitaet_Bis_kwh Then Return False
            If Not objA.m_Kapazitaet_kwh_checked = objB.m_Kapazitaet_kwh_checked Then Return False
            If Not objA.m_AnzahlMaxZyklen = objB.m_AnzahlMaxZyklen Then Return False
            If Not objA.m_AnzahlMaxZyklen_checked = objB.m_AnzahlMaxZyklen_checked Then Return False
            If Not objA.m_PVSpeicherHerstellerFilter_checked = objB.m_PVSpeicherHerstellerFilter_checked Then Return False
            If Not objA.m_PVSpeicherMitWR = objB.m_PVSpeicherMitWR Then Return False
            ' The list comparison depends on order, so a manufacturer list A,B differs from B,A
            ' even though the filter would keep the same articles.
            If Not ListenGleich(objA.m_PVSpeicherHerstellerFilterListe, objB.m_PVSpeicherHerstellerFilterListe) Then Return False
            If Not ListenGleich(objA.m_CheckedArtikelnummerListe, objB.m_CheckedArtikelnummerListe) Then Return False
            If Not Laenderfreigabe.Laenderfreigabe.Equals(objA.m_LandLaenderfreigabe, objB.m_LandLaenderfreigabe) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Two Nothing lists are equal, and one Nothing list against any list, even an empty one,
        ''' is unequal. Otherwise SequenceEqual compares element by element with default string
        ''' equality, so length, order and duplicates all count.
        ''' </summary>
        Private Shared Function ListenGleich(ByVal a As List(Of String), ByVal b As List(Of String)) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return a.SequenceEqual(b)
        End Function

        ''' <summary>
        ''' Uses the overload taking FilterPVSpeicher. Object.Equals(Object) is a different
        ''' signature, so code that calls it through an Object reference does not reach this method.
        ''' </summary>
        Public Overloads Function Equals(ByVal you As FilterPVSpeicher) As Boolean
            Return Equals(Me, you)
        End Function

        ''' <summary>
        ''' Routed through the shared Equals, so comparing with Nothing on either side returns a
        ''' result instead of throwing.
        ''' </summary>
        Public Shared Overloads Operator =(ByVal p_objA As FilterPVSpeicher, ByVal p_objB As FilterPVSpeicher) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Overloads Operator <>(ByVal p_objA As FilterPVSpeicher, ByVal p_objB As FilterPVSpeicher) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

#End Region

#Region "PV Speicher Vorsortieren"

        ''' <summary>
        ''' Narrows the given articles through fixed steps in this order: inverter flag, inverter
        ''' manufacturer combinability, database origin, then the optional criteria, each step
        ''' building a new list from the previous one. The caller's list is never modified. p_count
        ''' receives the final count, except on the early return when no optional criterion is
        ''' active, where it keeps the caller's value.
        ''' </summary>
        Function PVModuleVorsortieren(ByVal p_ListPVSpeicher As List(Of Artikel.PvSpeicher), Optional ByRef p_count As Integer = 0) As List(Of Artikel.PvSpeicher)

            If Not Me Is Nothing Then
                Dim listSpeicher As List(Of Artikel.PvSpeicher) = New List(Of Artikel.PvSpeicher)
                Dim l2 As List(Of Artikel.PvSpeicher)
                Dim l4 As List(Of Artikel.PvSpeicher)
                Dim l6 As List(Of Artikel.PvSpeicher)
                Dim l8 As List(Of Artikel.PvSpeicher)
                Dim l10 As List(Of Artikel.PvSpeicher)

                ' verschaltungsfähige Speicher
                For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                    ' There is no _checked flag for this step: only articles whose PvSpeicherMitWR
                    ' equals the filter's value go on, whatever the other settings are.
                    If pvSpeicher.PvSpeicherMitWR = m_PVSpeicherMitWR Then
                        listSpeicher.Add(pvSpeicher)
                    End If
                Next
                ' Rebinding the ByVal parameter only changes the local reference; the caller still
                ' holds its original, unchanged list.
                p_ListPVSpeicher = listSpeicher

                'Neu erzeugen, sonst ändern sich die Referenzen auf die aktuell verwendeten Speicher, was insbesondere nach dem Einlesen der Projektdatei ein Problem ist.
                l2 = New List(Of Artikel.PvSpeicher)
                For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                    l2.Add(pvSpeicher)
                Next
                p_ListPVSpeicher = l2

                'Client zwischen DC-System und Wechselrichter-Kombi wählen
                If CheckKombiWrDCSystemZulassung() Then

                    l10 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' Abfrage für alle Speicher, die mit verschiedenen WR kombiniert werden können.
                        If pvSpeicher.KombinierbareWechselrichterHersteller IsNot Nothing AndAlso pvSpeicher.KombinierbareWechselrichterHersteller.Count > 0 Then
                            For Each wrHersteller As String In pvSpeicher.KombinierbareWechselrichterHersteller
                                For Each wrHerstellerClient As String In GetHiDkKombiWrDCSystemZulassung()
                                    If wrHersteller = wrHerstellerClient AndAlso Not l10.Contains(pvSpeicher) Then
                                        l10.Add(pvSpeicher)
                                    End If
                                Next
                            Next
                        Else
                            l10.Add(pvSpeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l10
                Else

                    ' Abfrage für alle Speicher, die nur mit einem WR aus dem Hersteller kombiniert werden können.
                    l4 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' Here the match is against the HerstellerID of the inverter in each
                        ' Verschaltung of project combination 0. If the project has no such
                        ' combination or no Verschaltungen, every article that names combinable
                        ' manufacturers is dropped.
                        If pvSpeicher.KombinierbareWechselrichterHersteller Is Nothing OrElse pvSpeicher.KombinierbareWechselrichterHersteller.Count = 0 Then
                            l4.Add(pvSpeicher)
                        ElseIf g_projekt.Kombination IsNot Nothing AndAlso g_projekt.Kombination.getKombination(0) IsNot Nothing AndAlso g_projekt.Kombination.getKombination(0).getVerschaltungen(False) IsNot Nothing Then

                            For Each wrHersteller As String In pvSpeicher.KombinierbareWechselrichterHersteller
                                For Each verschaltung As Auslegung.Verschaltung In g_projekt.Kombination.getKombination(0).getVerschaltungen(False)
                                    Dim projektWRHersteller = verschaltung.Wechselrichter.HerstellerID
                                    If wrHersteller = projektWRHersteller AndAlso Not l4.Contains(pvSpeicher) Then
                                        l4.Add(pvSpeicher)
                                    End If
                                Next
                            Next
                        End If
                    Next
                    p_ListPVSpeicher = l4
                End If

                ' Normalising Nothing to ALLE also writes ALLE back into the field, so later
                ' WriteXml and Equals see ALLE rather than Nothing.
                If m_NurEigeneArtikel Is Nothing Then m_NurEigeneArtikel = Datenbank.ALLE

                Dim listSpeichernurEigeneArtikel As List(Of Artikel.PvSpeicher) = New List(Of Artikel.PvSpeicher)
                ' EIGENE keeps articles whose Artikelnummer contains the substring WAG,
                ' NICHTEIGENE keeps the rest, and ALLE keeps every article. The match is
                ' case-sensitive, so an article number containing wag in lower case counts as not
                ' containing it.
                If Datenbank.Equals(m_NurEigeneArtikel, Datenbank.ALLE) Then
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        listSpeichernurEigeneArtikel.Add(pvSpeicher)
                    Next
                ElseIf Datenbank.Equals(m_NurEigeneArtikel, Datenbank.EIGENE) Then
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        If pvSpeicher.Artikelnummer.IndexOf("WAG") <> -1 Then
                            listSpeichernurEigeneArtikel.Add(pvSpeicher)
                        End If
                    Next
                ElseIf Datenbank.Equals(m_NurEigeneArtikel, Datenbank.NICHTEIGENE) Then
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        If pvSpeicher.Artikelnummer.IndexOf("WAG") = -1 Then
                            listSpeichernurEigeneArtikel.Add(pvSpeicher)
                        End If
                    Next
                End If
                p_ListPVSpeicher = listSpeichernurEigeneArtikel

                ' Shortcut when no optional criterion is active. Because the constructor switches
                ' the availability criterion on and usually sets a country, a default filter goes
                ' past this point.
                If Not m_PVSpeicherHerstellerFilter_checked AndAlso
                    Not m_Berechnungssystem_checked AndAlso
                    Not m_Foerderfaehig_checked AndAlso
                    Not m_Kapazitaet_kwh_checked AndAlso
                    Not m_Netzparallel_checked AndAlso
                    Not m_Aktuell_checked AndAlso
                    Not m_nurZenlalioArtikelAnzeigen AndAlso
                    m_LandLaenderfreigabe Is Nothing AndAlso Not m_AnzahlMaxZyklen_checked Then
                    Return p_ListPVSpeicher
                End If

                If m_PVSpeicherHerstellerFilter_checked Then
                    l2 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' Only the article's manufacturer name is trimmed, so list entries must be
                        ' stored without surrounding spaces to match. The Count = 0 test lets
                        ' every article pass while the criterion is checked but the list is empty.
                        If PVSpeicherHerstellerFilterListe.Contains(pvSpeicher.Hersteller.Trim) OrElse PVSpeicherHerstellerFilterListe.Count = 0 Then
                            l2.Add(pvSpeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l2
                End If

                If m_Berechnungssystem_checked Then
                    l4 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' Compares the filter's Berechnungssystem with the article's through
                        ' Base.Equals rather than =.
                        If Base.Equals(Berechnungssystem, pvSpeicher.Berechnungssystem) Then
                            l4.Add(pvSpeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l4
                End If

                If m_Foerderfaehig_checked Then
                    l6 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        If m_Foerderfaehig = pvSpeicher.Foerderfaehig Then
                            l6.Add(pvSpeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l6
                End If

                If m_Netzparallel_checked Then
                    l8 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        If m_Netzparallel = pvSpeicher.Netzparallel Then
                            l8.Add(pvSpeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l8
                End If

                If m_Aktuell_checked Then
                    Dim l11 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' The comparison works in both directions: with Aktuell False and the
                        ' criterion checked, only articles that are not available remain.
                        If m_Aktuell = pvSpeicher.ArtikelIstVerfuegbar Then
                            l11.Add(pvSpeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l11
                End If

                If m_Kapazitaet_kwh_checked Then
                    ' Neue Liste mit filterkriterium erstellen
                    l10 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' Example: bounds of 5 and 10 kWh become 5000 and 10000 Wh, so articles of
                        ' 5000, 7500 or 10000 Wh pass and one of 10001 Wh does not. If the lower
                        ' bound is greater than the upper bound, no article passes; with both
                        ' bounds left at 0, only 0 Wh articles pass.
                        If (pvSpeicher.Kapatzitaet_Wh >= Convert.ToDouble(Me.Kapazitaet_Von_kwh) * 1000 AndAlso _
                            pvSpeicher.Kapatzitaet_Wh <= Convert.ToDouble(Me.Kapazitaet_Bis_kwh) * 1000) Then l10.Add(pvSpeicher)
                    Next
                    p_ListPVSpeicher = l10
                End If

                If m_AnzahlMaxZyklen_checked Then
                    'Neue Liste mit Filterkriterium erstellen
                    l10 = New List(Of Artikel.PvSpeicher)
                    For Each pvspeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' Example: a filter value of 6000 keeps an article rated for 8000 cycles
                        ' and drops one rated for 5000.
                        If (m_AnzahlMaxZyklen <= pvspeicher.MaxAnzahlZyklen) Then
                            l10.Add(pvspeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l10
                End If

                ' Liste abhängig von der Ländefreigabe neu aufbauen
                If Not m_LandLaenderfreigabe Is Nothing Then
                    l10 = New List(Of Artikel.PvSpeicher)
                    For Each pvSpeicher As Artikel.PvSpeicher In p_ListPVSpeicher
                        ' An article with no Laenderfreigabe data is treated as released
                        ' everywhere; otherwise its own istLandFreigegeben decides for the
                        ' filter's country.
                        If pvSpeicher.Laenderfreigabe Is Nothing OrElse pvSpeicher.Laenderfreigabe.istLandFreigegeben(m_LandLaenderfreigabe) Then
                            l10.Add(pvSpeicher)
                        End If
                    Next
                    p_ListPVSpeicher = l10
                End If
                ' p_count is written only on this path, after every active step has run.
                p_count = p_ListPVSpeicher.Count
            Else
                Return p_ListPVSpeicher
            End If

            ' Returns the list built by the last step that ran, which is always a new list and
            ' never the object the caller passed in.
            Return p_ListPVSpeicher
        End Function

#End Region

#End Region 'Funktionen


    End Class


#End Region




End Namespace
