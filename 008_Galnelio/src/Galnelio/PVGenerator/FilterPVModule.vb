' Holds a set of search criteria for PV modules, applies them to a module list, and stores them as
' XML. PVModuleVorsortieren uses the criteria: each enabled criterion narrows the list in a fixed
' order. It reads the range bounds with their _checked switches, then the source selection, the
' current-state decision and the country. ReadXml and WriteXml use the same element names, so a
' saved filter reads back in any element order, and missing elements keep the parameterless
' constructor's values. Copy, Equals and the = and <> operators let callers duplicate filters and
' compare them, and every comparison goes through the shared Equals.
Option Strict On

Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Typ
Imports Galnelio.Kontakt


Namespace Galnelio.PVGenerator

    ''' <summary>
    ''' Implements IXmlSerializable, so the XML serializer calls ReadXml and WriteXml instead of
    ''' reflecting over the properties. The caller writes the wrapper element around the WriteXml
    ''' output, and ReadXml consumes that wrapper itself.
    ''' </summary>
    Public Class FilterPVModule
        Implements IXmlSerializable


#Region "Properties"

        ''' <summary>
        ''' The parameterless constructor fills this from the current project's user data when a
        ''' project is loaded, and otherwise leaves it Nothing.
        ''' </summary>
        Private m_LandLaenderfreigabe As Galnelio.Artikel.Laenderfreigabe.Land 'Laenderfreigabe

        ''' <summary>
        ''' Selects which modules pass by article number. Datenbank.ALLE switches this check off,
        ''' and EIGENE, PVFORUM and every other value each choose a different rule in
        ''' PVModuleVorsortieren.
        ''' </summary>
        Private m_NurEigenePVModule As Datenbank   'LandaNex5eigene PVModule
        Private m_Name As String   'Name
        ''' <summary>
        ''' Setting Nothing switches the country check in PVModuleVorsortieren off, and WriteXml
        ''' then omits the Laenderfreigabe element.
        ''' </summary>
        Public Property LandLaenderfreigabe() As Galnelio.Artikel.Laenderfreigabe.Land
            Get
                Return m_LandLaenderfreigabe
            End Get
            Set(ByVal value As Galnelio.Artikel.Laenderfreigabe.Land)
                m_LandLaenderfreigabe = value
            End Set
        End Property

        ''' <summary>
        ''' WriteXml omits the element when this is Nothing, and a later ReadXml then keeps the
        ''' constructor default Datenbank.ALLE instead of Nothing.
        ''' </summary>
        Public Property NurEigenePVModule() As Datenbank
            Get
                Return m_NurEigenePVModule
            End Get
            Set(ByVal value As Datenbank)
                m_NurEigenePVModule = value
            End Set
        End Property


        ''' <summary>
        ''' The name is written to and read from XML, but Equals does not compare it, so two filters
        ''' that differ only in name count as equal.
        ''' </summary>
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property


        ''' <summary>
        ''' Compared with each module's Technologie only when m_Technologie_checked is set.
        ''' </summary>
        Private m_Technologie As Zellen       'Modultyp
        ''' <summary>
        ''' Compared with each module's ModulRahmen through PVModulrahmen.Equals only when
        ''' m_Rahmen_checked is set.
        ''' </summary>
        Private m_Rahmen As PVModulrahmen           'Rahmen

        ''' <summary>
        ''' Each Von/Bis pair is an inclusive range checked against one module value: Leistung
        ''' against Pmpp_W, Spannung against Umpp_V, Strom against Impp_A, Breite against Breite_mm
        ''' and Laenge against Laenge_mm.
        ''' </summary>
        Private m_LeistungsBereich_Von_Wp As Decimal   'Leistung von
        Private m_LeistungsBereich_Bis_Wp As Decimal   'Leistung bis
        Private m_SpannungsBereich_Von_V As Decimal    'Spannung von
        Private m_SpannungsBereich_Bis_V As Decimal    'Spannung bis
        Private m_StromBereich_Von_A As Decimal        'Strom von
        Private m_StromBereich_Bis_A As Decimal        'Strom bis
        Private m_BreiteBereich_Von_mm As Decimal      'Breite von
        Private m_BreiteBereich_Bis_mm As Decimal      'Breite bis
        Private m_LaengeBereich_Von_mm As Decimal      'Laenge von
        Private m_LaengeBereich_Bis_mm As Decimal      'Laenge bis

        ''' <summary>
        ''' Each _checked flag turns its criterion on; a range whose flag is False is ignored even
        ''' when its bounds are filled.
        ''' </summary>
        Private m_StromBereich_checked As Boolean       'Strombereich angeklickt
        Private m_BreiteBereich_checked As Boolean      'Breite checked
        ''' <summary>
        ''' When set, PVModuleVorsortieren keeps modules by their Aktuell value, according to
        ''' m_Aktuell_Entscheidung.
        ''' </summary>
        Private m_Aktuell As Boolean                'nur aktuelle PVModule anzeigen
        ''' <summary>
        ''' Defaults to True in the parameterless constructor and is serialized and compared like
        ''' the other flags.
        ''' </summary>
        Private m_nurZenlalioArtikelAnzeigen As Boolean

        ''' <summary>
        ''' Only read when m_Aktuell is True: JA keeps modules whose Aktuell is True, NEIN keeps
        ''' those whose Aktuell is False, and any other value leaves no module.
        ''' </summary>
        Private m_Aktuell_Entscheidung As Entscheidung

        Private m_LaengeBereich_checked As Boolean      'Laengenbereich checked
        Private m_LeistungsBereich_checked As Boolean

        Private m_SpannungsBereich_checked As Boolean   'Spannungsbereich checked

        Private m_Technologie_checked As Boolean        'Technologie checked

        Private m_Rahmen_checked As Boolean             'Rahmen checked

#End Region



        '            ------------   Konstruktor   ------------


        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No schema is provided; Nothing is the expected return value for IXmlSerializable
            ' implementations.
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the wrapper element and then dispatches on each child element's local name.
        ''' Elements may come in any order, and fields whose element is absent keep the values set
        ''' by the constructor that created the instance.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim CompletionName As String
            Dim localname As String

            ' An empty wrapper such as <Filter /> has no content and no separate end tag, so
            ' consuming it and returning leaves every field at its default.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            ' The wrapper's own name is remembered, because the loop below stops only at the end
            ' tag with this same name.
            CompletionName = reader.LocalName
            reader.ReadStartElement(CompletionName)

            ' Uses And, so both tests are evaluated. Every branch below consumes its element
            ' through its end tag, so the only end element reached at this level is the wrapper's
            ' own.
            Do While Not (reader.LocalName = CompletionName And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                ' Only element nodes are dispatched; whitespace, comments and other nodes fall
                ' through to the Read below.
                If reader.NodeType = System.Xml.XmlNodeType.Element Then
                    localname = reader.LocalName
                    Select Case localname
                        Case "Laenderfreigabe"
                            ' Complex values are created fresh and read by their own ReadXml,
                            ' starting on this element's start tag. That method must consume the
                            ' element through its end tag, or this loop would meet the same node
                            ' again.
                            Me.m_LandLaenderfreigabe = New Galnelio.Artikel.Laenderfreigabe.Land
                            Me.m_LandLaenderfreigabe.ReadXml(reader)
                            Exit Select
                        Case "Aktuell_Entscheidung"
                            Me.m_Aktuell_Entscheidung = New Galnelio.Typ.Entscheidung
                            Me.m_Aktuell_Entscheidung.ReadXml(reader)
                            Exit Select
                        Case "LeistungsBereich_Von_Wp"
                            ' XmlConvert uses the invariant format: "250.5" parses to 250.5, while
                            ' a culture-specific "250,5" throws a FormatException.
                            Me.m_LeistungsBereich_Von_Wp = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "Name"
                            ' An empty <Name /> yields an empty string here, not Nothing.
                            Me.m_Name = reader.ReadElementString
                            Exit Select
                        Case "Technologie"
                            Me.m_Technologie = New Galnelio.Typ.Zellen
                            ' Enum.Parse is case-sensitive and throws ArgumentException for an
                            ' unknown name. It also accepts a numeric string such as "3" and
                            ' converts it to that underlying value.
                            Me.m_Technologie = CType([Enum].Parse(GetType(Galnelio.Typ.Zellen), reader.ReadElementString), Galnelio.Typ.Zellen)
                            Exit Select
                        Case "Rahmen"
                            Me.m_Rahmen = New Galnelio.Typ.PVModulrahmen
                            ' Replaces the frame set by the constructor with a new instance filled
                            ' from XML.
                            Me.m_Rahmen.ReadXml(reader)
                            Exit Select
                        Case "StromBereich_Bis_A"
                            Me.m_StromBereich_Bis_A = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        ' Element names are matched exactly, including the capital C in
                        ' "_Checked", which is the spelling WriteXml produces.
                        Case "SpannungsBereich_Checked"
                            Me.m_SpannungsBereich_checked = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "NurEigenePVModule"
                            Me.m_NurEigenePVModule = New Galnelio.Typ.Datenbank
                            ' Replaces the constructor default Datenbank.ALLE with the stored
                            ' value.
                            Me.m_NurEigenePVModule.ReadXml(reader)
                            Exit Select
                        Case "LeistungsBereich_Checked"
                            Me.m_LeistungsBereich_checked = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "BreiteBereich_Bis_mm"
                            Me.m_BreiteBereich_Bis_mm = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "LaengeBereich_Von_mm"
                            Me.m_LaengeBereich_Von_mm = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "StromBereich_Checked"
                            Me.m_StromBereich_checked = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "BreiteBereich_Checked"
                            Me.m_BreiteBereich_checked = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "Aktuell"
                            ' Booleans use the XML form "true"/"false" (XmlConvert also accepts
                            ' "1"/"0").
                            Me.m_Aktuell = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "NurZenlalioArtikelAnzeigen"
                            ' Read back even though no filter step in this class consults it.
                            Me.m_nurZenlalioArtikelAnzeigen = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "LaengeBereich_Bis_mm"
                            Me.m_LaengeBereich_Bis_mm = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "LaengeBereich_Checked"
                            Me.m_LaengeBereich_checked = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "Technologie_Checked"
                            Me.m_Technologie_checked = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case "SpannungsBereich_Bis_V"
                            Me.m_SpannungsBereich_Bis_V = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "BreiteBereich_Von_mm"
                            Me.m_BreiteBereich_Von_mm = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "StromBereich_Von_A"
                            Me.m_StromBereich_Von_A = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "SpannungsBereich_Von_V"
                            Me.m_SpannungsBereich_Von_V = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "LeistungsBereich_Bis_Wp"
                            Me.m_LeistungsBereich_Bis_Wp = XmlConvert.ToDecimal(reader.ReadElementString)
                            Exit Select
                        Case "Rahmen_Checked"
                            ' Each _Checked element is read independently of its range, so a range
                            ' can be restored while its flag stays False.
                            Me.m_Rahmen_checked = XmlConvert.ToBoolean(reader.ReadElementString)
                            Exit Select
                        Case Else
                            ' Unknown elements are skipped by reading their text.
                            ' ReadElementString throws if such an element has child elements, so
                            ' only text-only extras are tolerated.
                            reader.ReadElementString()
                    End Select
                Else
                    ' Advances past non-element nodes. If the input ends first, the method returns
                    ' without reading the wrapper's end tag.
                    If Not reader.Read() Then Return
                End If
            Loop
            ' Consumes the wrapper's end tag so the caller's reader sits on the next sibling.
            reader.ReadEndElement()
        End Sub

        ''' <summary>
        ''' Writes only the content; the caller supplies the surrounding element. The element order
        ''' here is free, because ReadXml matches elements by name.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' A Technologie value that is not a named member of Zellen, for example an integer
            ' cast to the enum, is not written. Reading such a filter back leaves Zellen.UNBEKANNT
            ' from the constructor.
            If [Enum].IsDefined(GetType(Zellen), Me.m_Technologie) Then

                writer.WriteStartElement("Technologie")
                writer.WriteString(Me.m_Technologie.ToString)
                writer.WriteEndElement()
            End If
            ' Reference-typed values that are Nothing are left out entirely. They come back as the
            ' constructor defaults, not as Nothing: PVModulrahmen.UNBEKANNT, Datenbank.ALLE,
            ' Entscheidung.NEIN, or the project's country.
            If Not Me.m_Rahmen Is Nothing Then

                writer.WriteStartElement("Rahmen")
                ' The nested WriteXml writes inside the wrapper element opened here, which matches
                ' ReadXml handing the reader to the nested ReadXml on that same wrapper.
                Me.m_Rahmen.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Not Me.m_NurEigenePVModule Is Nothing Then

                writer.WriteStartElement("NurEigenePVModule")
                Me.m_NurEigenePVModule.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Not Me.m_Aktuell_Entscheidung Is Nothing Then

                writer.WriteStartElement("Aktuell_Entscheidung")
                Me.m_Aktuell_Entscheidung.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' All ten range bounds are always written, even for unchecked ranges, using the
            ' invariant format; for example 250.5 becomes "250.5" in every culture.
            writer.WriteElementString("LeistungsBereich_Von_Wp", XmlConvert.ToString(Me.m_LeistungsBereich_Von_Wp))
            writer.WriteElementString("LeistungsBereich_Bis_Wp", XmlConvert.ToString(Me.m_LeistungsBereich_Bis_Wp))
            writer.WriteElementString("SpannungsBereich_Von_V", XmlConvert.ToString(Me.m_SpannungsBereich_Von_V))
            writer.WriteElementString("SpannungsBereich_Bis_V", XmlConvert.ToString(Me.m_SpannungsBereich_Bis_V))
            writer.WriteElementString("StromBereich_Von_A", XmlConvert.ToString(Me.m_StromBereich_Von_A))
            writer.WriteElementString("StromBereich_Bis_A", XmlConvert.ToString(Me.m_StromBereich_Bis_A))
            writer.WriteElementString("BreiteBereich_Von_mm", XmlConvert.ToString(Me.m_BreiteBereich_Von_mm))
            writer.WriteElementString("BreiteBereich_Bis_mm", XmlConvert.ToString(Me.m_BreiteBereich_Bis_mm))
            writer.WriteElementString("LaengeBereich_Von_mm", XmlConvert.ToString(Me.m_LaengeBereich_Von_mm))
            writer.WriteElementString("LaengeBereich_Bis_mm", XmlConvert.ToString(Me.m_LaengeBereich_Bis_mm))
            ' Flags are written as "true" or "false", the form XmlConvert.ToBoolean expects on
            ' reading.
            writer.WriteElementString("LeistungsBereich_Checked", XmlConvert.ToString(Me.m_LeistungsBereich_checked))
            writer.WriteElementString("BreiteBereich_Checked", XmlConvert.ToString(Me.m_BreiteBereich_checked))
            writer.WriteElementString("LaengeBereich_Checked", XmlConvert.ToString(Me.m_LaengeBereich_checked))
            writer.WriteElementString("SpannungsBereich_Checked", XmlConvert.ToString(Me.m_SpannungsBereich_checked))
            writer.WriteElementString("StromBereich_Checked", XmlConvert.ToString(Me.m_StromBereich_checked))
            writer.WriteElementString("Rahmen_Checked", XmlConvert.ToString(Me.m_Rahmen_checked))
            writer.WriteElementString("Technologie_Checked", XmlConvert.ToString(Me.m_Technologie_checked))
            writer.WriteElementString("NurZenlalioArtikelAnzeigen", XmlConvert.ToString(Me.m_nurZenlalioArtikelAnzeigen))
            ' A Name of Nothing produces an empty <Name /> element, which reads back as an empty
            ' string.
            writer.WriteElementString("Name", Me.m_Name)
            writer.WriteElementString("Aktuell", XmlConvert.ToString(Me.m_Aktuell))

            ' When no country is set the element is omitted. Loading such XML through the
            ' parameterless constructor then picks up the current project's country, if there is
            ' one.
            If Not Me.m_LandLaenderfreigabe Is Nothing Then

                writer.WriteStartElement("Laenderfreigabe")
                Me.m_LandLaenderfreigabe.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub


        ''' <summary>
        ''' Builds a filter with every criterion given explicitly. p_Rahmen must not be Nothing,
        ''' because its Copy method is called, while the other reference arguments are stored as
        ''' passed.
        ''' </summary>
        Public Sub New(ByVal p_Technologie As Zellen, _
                       ByVal p_Rahmen As PVModulrahmen, _
                       ByVal p_LeistungsBereich_Von_Wp As Decimal, _
                       ByVal p_LeistungsBereich_Bis_Wp As Decimal, _
                       ByVal p_SpannungsBereich_Von_V As Decimal, _
                       ByVal p_SpannungsBereich_Bis_V As Decimal, _
                       ByVal p_StromBereich_Von_A As Decimal, _
                       ByVal p_StromBereich_Bis_A As Decimal, _
                       ByVal p_BreiteBereich_Von_mm As Decimal, _
                       ByVal p_BreiteBereich_Bis_mm As Decimal, _
                       ByVal p_LaengeBereich_Von_mm As Decimal, _
                       ByVal p_LaengeBereich_Bis_mm As Decimal, _
                       ByVal p_Technologie_checked As Boolean, _
                       ByVal p_Rahmen_checked As Boolean, _
                       ByVal p_LeistungsBereich_checked As Boolean, _
                       ByVal p_SpannungsBereich_checked As Boolean, _
                       ByVal p_StromBereich_checked As Boolean, _
                       ByVal p_BreiteBereich_checked As Boolean, _
                       ByVal p_LaengeBereich_checked As Boolean, _
                       ByVal p_NurEigenePVModule As Datenbank, _
                       ByVal p_Filtername As String, _
                       ByVal p_aktuel As Boolean, _
                       ByVal p_aktuel_Entscheidung As Entscheidung, _
                       ByVal p_Laenderfreigabe As Galnelio.Artikel.Laenderfreigabe.Land, _
                       ByVal p_nurZenlalioArtikelAnzeigen As Boolean)

            m_Technologie = p_Technologie                        'Technologie
            ' Stores the result of p_Rahmen.Copy instead of the caller's object, so later changes
            ' to the caller's frame do not reach this filter.
            m_Rahmen = CType(p_Rahmen.Copy, Galnelio.Typ.PVModulrahmen)                                  'Rahmen
            m_LeistungsBereich_Von_Wp = p_LeistungsBereich_Von_Wp   'Leistung von
            m_LeistungsBereich_Bis_Wp = p_LeistungsBereich_Bis_Wp   'Leistung bis
            m_SpannungsBereich_Von_V = p_SpannungsBereich_Von_V     'Spannung von
            m_SpannungsBereich_Bis_V = p_SpannungsBereich_Bis_V     'Spannung bis
            m_StromBereich_Von_A = p_StromBereich_Von_A             'Strom von
            m_StromBereich_Bis_A = p_StromBereich_Bis_A             'Strom bis
            m_BreiteBereich_Von_mm = p_BreiteBereich_Von_mm         'Breite von
            m_BreiteBereich_Bis_mm = p_BreiteBereich_Bis_mm         'Breite bis
            m_LaengeBereich_Von_mm = p_LaengeBereich_Von_mm         'Laenge von
            m_LaengeBereich_Bis_mm = p_LaengeBereich_Bis_mm         'Laenge bis
            m_Rahmen_checked = p_Rahmen_checked                     'Rahmen checked
            m_Technologie_checked = p_Technologie_checked           'Technologie checked
            m_SpannungsBereich_checked = p_SpannungsBereich_checked 'Spannungsbereich checked
            m_LeistungsBereich_checked = p_LeistungsBereich_checked 'Leistungsbereich checked
            m_StromBereich_checked = p_StromBereich_checked         'Strombereich angeklickt
            m_BreiteBereich_checked = p_BreiteBereich_checked       'Breite checked 
            m_LaengeBereich_checked = p_LaengeBereich_checked       'Laengenbereich checked
            ' Stored as passed; the other reference arguments below are stored the same way.
            m_NurEigenePVModule = p_NurEigenePVModule               'LandaNex5eigene PVModule
            m_Name = p_Filtername                                   'Filtername
            m_Aktuell = p_aktuel
            m_Aktuell_Entscheidung = p_aktuel_Entscheidung
            m_LandLaenderfreigabe = p_Laenderfreigabe
            m_nurZenlalioArtikelAnzeigen = p_nurZenlalioArtikelAnzeigen
        End Sub


        ''' <summary>
        ''' New Filter with default values;
        ''' the country release is taken from the user data of the current project if there is one
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

            'defaultwerte
            m_Technologie = Zellen.UNBEKANNT
            ' Unlike the other constructor, this takes PVModulrahmen.UNBEKANNT as it is, without
            ' calling Copy.
            m_Rahmen = PVModulrahmen.UNBEKANNT
            ' All bounds start at zero. This has no effect while the ranges are unchecked, but a
            ' range switched on with both bounds at 0 lets through only modules whose value is
            ' exactly 0.
            m_LeistungsBereich_Von_Wp = 0    'Leistung von
            m_LeistungsBereich_Bis_Wp = 0    'Leistung bis
            m_SpannungsBereich_Von_V = 0     'Spannung von
            m_SpannungsBereich_Bis_V = 0     'Spannung bis
            m_StromBereich_Von_A = 0         'Strom von
            m_StromBereich_Bis_A = 0         'Strom bis
            m_BreiteBereich_Von_mm = 0       'Breite von
            m_BreiteBereich_Bis_mm = 0       'Breite bis
            m_LaengeBereich_Von_mm = 0       'Laenge von
            m_LaengeBereich_Bis_mm = 0       'Laenge bis
            m_Rahmen_checked = False     'Rahmen checked
            m_Technologie_checked = False      'Technologie checked
            m_SpannungsBereich_checked = False      'Spannungsbereich checked
            m_LeistungsBereich_checked = False
            m_StromBereich_checked = False   'Strombereich angeklickt
            m_BreiteBereich_checked = False  'Breite checked
            m_LaengeBereich_checked = False  'Laengenbereich checked
            ' ALLE means PVModuleVorsortieren applies no source check.
            m_NurEigenePVModule = Datenbank.ALLE
            m_nurZenlalioArtikelAnzeigen = True
            m_Name = String.Empty  'Filtername
            m_Aktuell = False
            ' Only used once Aktuell is set; with NEIN, only modules whose Aktuell is False would
            ' then pass.
            m_Aktuell_Entscheidung = Entscheidung.NEIN

            ' AndAlso stops before Anwenderdaten is read when no project exists. Because the XML
            ' serializer also uses this constructor, deserialized filters get this country unless
            ' the XML carries a Laenderfreigabe element.
            If (ModPVscout.g_projekt IsNot Nothing) AndAlso (ModPVscout.g_projekt.Anwenderdaten IsNot Nothing) Then
                m_LandLaenderfreigabe = ModPVscout.g_projekt.Anwenderdaten.getLandLaenderfreigabe
            Else
                m_LandLaenderfreigabe = Nothing
            End If
        End Sub


        '            ------------   Operator   ------------
        Public Property Technologie() As Zellen                           'Technologie
            Get
                ' The getter returns the stored value.
                Return Me.m_Technologie
            End Get
            Set(ByVal value As Zellen)
                Me.m_Technologie = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the reference given, without the Copy that the full constructor
        ''' applies.
        ''' </summary>
        Public Property Rahmen() As PVModulrahmen                          'Rahmen
            Get
                Return Me.m_Rahmen
            End Get
            Set(ByVal value As PVModulrahmen)
                Me.m_Rahmen = value
            End Set
        End Property

        ''' <summary>
        ''' Inclusive lower bound for Pmpp_W, used only when LeistungsBereich_checked is True; the
        ''' Bis property below is the matching upper bound.
        ''' </summary>
        Public Property LeistungsBereich_Von_Wp() As Decimal              'Leistung von
            Get
                Return Me.m_LeistungsBereich_Von_Wp
            End Get
            Set(ByVal value As Decimal)
                Me.m_LeistungsBereich_Von_Wp = value
            End Set
        End Property

        Public Property LeistungsBereich_Bis_Wp() As Decimal              'Leistung bis
            Get
                Return Me.m_LeistungsBereich_Bis_Wp
            End Get
            Set(ByVal value As Decimal)
                Me.m_LeistungsBereich_Bis_Wp = value
            End Set
        End Property

        ''' <summary>
        ''' Inclusive lower bound for Umpp_V, used only when SpannungsBereich_checked is True.
        ''' </summary>
        Public Property SpannungsBereich_Von_V() As Decimal               'Spannung von
            Get
                Return Me.m_SpannungsBereich_Von_V
            End Get
            Set(ByVal value As Decimal)
                Me.m_SpannungsBereich_Von_V = value
            End Set
        End Property

        Public Property SpannungsBereich_Bis_V() As Decimal               'Spannung bis
            Get
                Return Me.m_SpannungsBereich_Bis_V
            End Get
            Set(ByVal value As Decimal)
                Me.m_SpannungsBereich_Bis_V = value
            End Set
        End Property

        ''' <summary>
        ''' Inclusive lower bound for Impp_A, used only when StromBereich_checked is True.
        ''' </summary>
        Public Property StromBereich_Von_A() As Decimal                   'Strom von
            Get
                Return Me.m_StromBereich_Von_A
            End Get
            Set(ByVal value As Decimal)
                Me.m_StromBereich_Von_A = value
            End Set
        End Property

        Public Property StromBereich_Bis_A() As Decimal                   'Strom bis
            Get
                Return Me.m_StromBereich_Bis_A
            End Get
            Set(ByVal value As Decimal)
                Me.m_StromBereich_Bis_A = value
            End Set
        End Property

        ''' <summary>
        ''' Inclusive lower bound for Breite_mm, used only when BreiteBereich_checked is True.
        ''' </summary>
        Public Property BreiteBereich_Von_mm() As Decimal                 'Breite von
            Get
                Return Me.m_BreiteBereich_Von_mm
            End Get
            Set(ByVal value As Decimal)
                Me.m_BreiteBereich_Von_mm = value
            End Set
        End Property

        Public Property BreiteBereich_Bis_mm() As Decimal                 'Breite bis
            Get
                Return Me.m_BreiteBereich_Bis_mm
            End Get
            Set(ByVal value As Decimal)
                Me.m_BreiteBereich_Bis_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Inclusive lower bound for Laenge_mm, used only when LaengeBereich_checked is True.
        ''' </summary>
        Public Property LaengeBereich_Von_mm() As Decimal                 'Laenge von
            Get
                Return Me.m_LaengeBereich_Von_mm
            End Get
            Set(ByVal value As Decimal)
                Me.m_LaengeBereich_Von_mm = value
            End Set
        End Property

        Public Property LaengeBereich_Bis_mm() As Decimal                 'Laenge bis
            Get
                Return Me.m_LaengeBereich_Bis_mm
            End Get
            Set(ByVal value As Decimal)
                Me.m_LaengeBereich_Bis_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Switching this on makes PVModuleVorsortieren apply the StromBereich_Von_A to
        ''' StromBereich_Bis_A range.
        ''' </summary>
        Public Property StromBereich_checked() As Boolean                  'Strombereich angeklickt
            Get
                Return Me.m_StromBereich_checked
            End Get
            Set(ByVal value As Boolean)
                Me.m_StromBereich_checked = value
            End Set
        End Property

        Public Property BreiteBereich_checked() As Boolean                 'Breite checked
            Get
                Return Me.m_BreiteBereich_checked
            End Get
            Set(ByVal value As Boolean)
                Me.m_BreiteBereich_checked = value
            End Set
        End Property

        ''' <summary>
        ''' Turns the current-state check on; which modules pass is decided by Aktuell_Entscheidung.
        ''' </summary>
        Public Property Aktuell() As Boolean                '          nur aktuelle PVModule anzeigen
            Get
                Return Me.m_Aktuell
            End Get
            Set(ByVal value As Boolean)
                Me.m_Aktuell = value
            End Set
        End Property

        Public Property NurZenlalioArtikelAnzeigen() As Boolean
            Get
                Return Me.m_nurZenlalioArtikelAnzeigen
            End Get
            Set(ByVal value As Boolean)
                Me.m_nurZenlalioArtikelAnzeigen = value
            End Set
        End Property

        ''' <summary>
        ''' JA or NEIN selects current or non-current modules when Aktuell is True; the value is
        ''' ignored otherwise.
        ''' </summary>
        Public Property Aktuell_Entscheidung() As Galnelio.Typ.Entscheidung
            Get
                Return Me.m_Aktuell_Entscheidung
            End Get
            Set(ByVal value As Galnelio.Typ.Entscheidung)
                Me.m_Aktuell_Entscheidung = value
            End Set
        End Property

        Public Property LaengeBereich_checked() As Boolean                 'Laengenbereich checked
            Get
                Return Me.m_LaengeBereich_checked
            End Get
            Set(ByVal value As Boolean)
                Me.m_LaengeBereich_checked = value
            End Set
        End Property

        Public Property LeistungsBereich_checked() As Boolean
            Get
                Return Me.m_LeistungsBereich_checked
            End Get
            Set(ByVal value As Boolean)
                Me.m_LeistungsBereich_checked = value
            End Set
        End Property

        Public Property SpannungsBereich_checked() As Boolean              'Spannungsbereich checked
            Get
                Return Me.m_SpannungsBereich_checked
            End Get
            Set(ByVal value As Boolean)
                Me.m_SpannungsBereich_checked = value
            End Set
        End Property

        ''' <summary>
        ''' Switching this on keeps only modules whose Technologie equals this filter's Technologie.
        ''' </summary>
        Public Property Technologie_checked() As Boolean                   'Technologie checked
            Get
                Return Me.m_Technologie_checked
            End Get
            Set(ByVal value As Boolean)
                Me.m_Technologie_checked = value
            End Set
        End Property

        ''' <summary>
        ''' Switching this on keeps only modules whose ModulRahmen equals this filter's Rahmen.
        ''' </summary>
        Public Property Rahmen_checked() As Boolean                        'Rahmen checked
            Get
                Return Me.m_Rahmen_checked
            End Get
            Set(ByVal value As Boolean)
                Me.m_Rahmen_checked = value
            End Set
        End Property


#Region "Operators"
        ''' <summary>
        ''' Copy Constructor
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function Copy() As FilterPVModule


            If Me Is Nothing Then Return Nothing

            ' The new instance comes from the parameterless constructor, so it already holds the
            ' project's country before CopySpezial transfers the values.
            Dim obj_FilterPVModule As New FilterPVModule()

            ' Passes False for onlyBaseClass, so the copy is not limited to the base class.
            CopyTo(CType(obj_FilterPVModule, Object), False)

            Return obj_FilterPVModule
        End Function

        ''' <summary>
        ''' Copy Method
        ''' </summary>
        ''' <param name="p_FilterPVModule"></param>
        ''' <remarks></remarks>
        Public Overridable Sub CopyTo(ByRef p_FilterPVModule As Object, ByVal onlyBaseClass As Boolean)

            ' Takes the target as Object so that derived classes can override and reuse the same
            ' entry point.
            Dim obj_FilterPVModule As Object

            If Me Is Nothing Then
                p_FilterPVModule = Nothing
                Return
            End If

            obj_FilterPVModule = Me

            ' Hands this instance as the source, the target and the flag through unchanged to
            ' ModPVscout.CopySpezial, along with Nothing as the last argument; that routine
            ' decides which values are transferred.
            ModPVscout.CopySpezial(obj_FilterPVModule, p_FilterPVModule, onlyBaseClass, Nothing)

        End Sub


        ''' <summary>
        ''' Equals Method
        ''' </summary>
        ''' <param name="objA"></param>
        ''' <param name="objB"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function Equals(ByVal objA As FilterPVModule, ByVal objB As FilterPVModule) As Boolean
            ' Two Nothing references are equal; the operators rely on this, so comparing with
            ' Nothing does not throw.
            If (objA Is Nothing And objB Is Nothing) Then Return True
            ' Xor is True when exactly one side is Nothing, which makes them unequal; past this
            ' line both sides are set.
            If (objA Is Nothing Xor objB Is Nothing) Then Return False

            ' The remaining checks return False at the first field that differs. Name is not among
            ' the compared fields.
            If Not Zellen.Equals(objA.m_Technologie, objB.m_Technologie) Then Return False
            If Not PVModulrahmen.Equals(objA.m_Rahmen, objB.m_Rahmen) Then Return False
            If objA.m_LeistungsBereich_Von_Wp <> objB.m_LeistungsBereich_Von_Wp Then Return False
            If objA.m_LeistungsBereich_Bis_Wp <> objB.m_LeistungsBereich_Bis_Wp Then Return False
            If objA.m_SpannungsBereich_Von_V <> objB.m_SpannungsBereich_Von_V Then Return False
            If objA.m_SpannungsBereich_Bis_V <> objB.m_SpannungsBereich_Bis_V Then Return False
            If objA.m_StromBereich_Von_A <> objB.m_StromBereich_Von_A Then Return False
            If objA.m_StromBereich_Bis_A <> objB.m_StromBereich_Bis_A Then Return False
            If objA.m_nurZenlalioArtikelAnzeigen <> objB.m_nurZenlalioArtikelAnzeigen Then Return False
            If objA.m_BreiteBereich_Von_mm <> objB.m_BreiteBereich_Von_mm Then Return False
            If objA.m_BreiteBereich_Bis_mm <> objB.m_BreiteBereich_Bis_mm Then Return False
            If objA.m_LaengeBereich_Von_mm <> objB.m_LaengeBereich_Von_mm Then Return False
            If objA.m_LaengeBereich_Bis_mm <> objB.m_LaengeBereich_Bis_mm Then Return False
            If objA.m_LaengeBereich_checked <> objB.m_LaengeBereich_checked Then Return False
            If objA.m_Rahmen_checked <> objB.m_Rahmen_checked Then Return False
            If objA.m_Technologie_checked <> objB.m_Technologie_checked Then Return False
            If objA.m_SpannungsBereich_checked <> objB.m_SpannungsBereich_checked Then Return False
            If objA.m_LeistungsBereich_checked <> objB.m_LeistungsBereich_checked Then Return False
            If objA.m_StromBereich_checked <> objB.m_StromBereich_checked Then Return False
            If objA.m_BreiteBereich_checked <> objB.m_BreiteBereich_checked Then Return False
            If objA.m_LaengeBereich_checked <> objB.m_LaengeBereich_checked Then Return False
            If objA.m_Aktuell <> objB.m_Aktuell Then Return False
            ' Source, decision and country are compared through the shared Equals of their types,
            ' which handle the Nothing cases themselves.
            If Not Datenbank.Equals(objA.m_NurEigenePVModule, objB.m_NurEigenePVModule) Then Return False
            If Not Entscheidung.Equals(objA.m_Aktuell_Entscheidung, objB.m_Aktuell_Entscheidung) Then Return False
            If Not Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe.Equals(objA.m_LandLaenderfreigabe, objB.m_LandLaenderfreigabe) Then Return False
            Return True
        End Function


        ''' <summary>
        ''' Equals Method
        ''' </summary>
        ''' <param name="you"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal you As FilterPVModule) As Boolean
            ' Instance form that forwards to the shared comparison, so x.Equals(Nothing) returns
            ' False instead of throwing.
            Return (FilterPVModule.Equals(Me, you))
        End Function


        ''' <summary>
        ''' Equality Operator
        ''' </summary>
        ''' <param name="p_objA"></param>
        ''' <param name="p_objB"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator =(ByVal p_objA As FilterPVModule, ByVal p_objB As FilterPVModule) As Boolean
            ' Value equality rather than reference identity: two separate filters with the same
            ' criteria compare as equal.
            Return (FilterPVModule.Equals(p_objA, p_objB))
        End Operator


        ''' <summary>
        ''' Inequality Operator
        ''' </summary>
        ''' <param name="p_objA"></param>
        ''' <param name="p_objB"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Operator <>(ByVal p_objA As FilterPVModule, ByVal p_objB As FilterPVModule) As Boolean
            ' Defined together with =, since Visual Basic requires the pair; it negates the shared
            ' Equals.
            Return Not (FilterPVModule.Equals(p_objA, p_objB))
        End Operator

#End Region

        ''' <summary>
        ''' Narrows the module list step by step: ranges, frame, technology, source, current state,
        ''' then country. Each enabled step builds a new list from the previous result, so the
        ''' caller's list is never changed. If no step applies, that same list is returned. p_count
        ''' receives the number of modules left.
        ''' </summary>
        Public Function PVModuleVorsortieren(ByVal p_ListPVModule As System.Collections.Generic.List(Of Galnelio.Artikel.PVModul), _
                                             Optional ByRef p_count As Integer = 0) As System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)

            If Me Is Nothing Then Return p_ListPVModule


            ' Both bounds are inclusive. With Von 30 and Bis 40, a module with Umpp_V 40 passes
            ' and one with 40.1 does not; if Von is greater than Bis, nothing passes.
            If (Me.SpannungsBereich_checked = True) Then
                Dim _Spannungsbereich As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)
                For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    If (Me.SpannungsBereich_Von_V <= _Modul.Umpp_V) And _
                       (_Modul.Umpp_V <= Me.SpannungsBereich_Bis_V) Then
                        _Spannungsbereich.Add(_Modul)
                    End If
                Next
                p_ListPVModule = _Spannungsbereich
            End If
            ' Same inclusive test on Pmpp_W, applied to what the voltage step left.
            If (Me.LeistungsBereich_checked = True) Then
                Dim _Leistungsbereich As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)
                For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    If (Me.LeistungsBereich_Von_Wp <= _Modul.Pmpp_W) And _
                       (_Modul.Pmpp_W <= Me.LeistungsBereich_Bis_Wp) Then
                        _Leistungsbereich.Add(_Modul)
                    End If
                Next
                p_ListPVModule = _Leistungsbereich
            End If

            ' Same inclusive test on Impp_A.
            If (Me.StromBereich_checked = True) Then
                Dim _StromBereich As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)
                For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    If (Me.StromBereich_Von_A <= _Modul.Impp_A) And _
                       (_Modul.Impp_A <= Me.StromBereich_Bis_A) Then
                        _StromBereich.Add(_Modul)
                    End If
                Next
                p_ListPVModule = _StromBereich
            End If

            ' Same inclusive test on Breite_mm.
            If (Me.BreiteBereich_checked = True) Then
                Dim _BreiteBereich As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)
                For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    If (Me.BreiteBereich_Von_mm <= _Modul.Breite_mm) And _
                       (_Modul.Breite_mm <= Me.BreiteBereich_Bis_mm) Then
                        _BreiteBereich.Add(_Modul)
                    End If
                Next
                p_ListPVModule = _BreiteBereich
            End If

            ' Same inclusive test on Laenge_mm.
            If (Me.LaengeBereich_checked = True) Then
                Dim _LaengenBerecih As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)
                For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    If (Me.LaengeBereich_Von_mm <= _Modul.Laenge_mm) And _
                         (_Modul.Laenge_mm <= Me.LaengeBereich_Bis_mm) Then
                        _LaengenBerecih.Add(_Modul)
                    End If
                Next
                p_ListPVModule = _LaengenBerecih
            End If

            If (Me.Rahmen_checked = True) Then
                Dim _Rahmen As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)

                For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    ' Keeps modules whose frame equals the filter's frame according to
                    ' PVModulrahmen.Equals.
                    If PVModulrahmen.Equals(Me.Rahmen, _Modul.ModulRahmen) Then
                        _Rahmen.Add(_Modul)
                    End If
                Next
                p_ListPVModule = _Rahmen
            End If

            If (Me.Technologie_checked = True) Then
                Dim _Technologie As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)

                For Each _modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    ' Keeps modules whose technology equals the filter's; with Zellen.UNBEKANNT
                    ' selected, only modules with that value remain.
                    If Zellen.Equals(Me.Technologie, _modul.Technologie) Then
                        _Technologie.Add(_modul)
                    End If
                Next
                p_ListPVModule = _Technologie
            End If
            ' ALLE skips this step; every other value replaces the list with a subset chosen by
            ' article number.
            If Datenbank.Equals(Me.m_NurEigenePVModule, Datenbank.ALLE) = False Then
                Dim _nureigneDatenbank As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)

                ' EIGENE keeps modules whose Artikelnummer contains the resource string modulO
                ' anywhere.
                If Datenbank.Equals(Me.m_NurEigenePVModule, Datenbank.EIGENE) Then
                    For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                        If _Modul.Artikelnummer.IndexOf(My.Resources.modulO) <> -1 Then
                            _nureigneDatenbank.Add(_Modul)
                        End If
                    Next
                    p_ListPVModule = _nureigneDatenbank

                ElseIf Datenbank.Equals(Me.m_NurEigenePVModule, Datenbank.PVFORUM) Then

                    ' PVFORUM keeps modules whose Artikelnummer contains the resource string
                    ' modulP.
                    For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                        If _Modul.Artikelnummer.IndexOf(My.Resources.modulP) <> -1 Then
                            _nureigneDatenbank.Add(_Modul)
                        End If
                    Next
                    p_ListPVModule = _nureigneDatenbank

                Else
                    'Keine Zenlalio PVModule
                    For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                        ' Any other value inverts the EIGENE rule and keeps only modules whose
                        ' Artikelnummer does not contain modulO.
                        If _Modul.Artikelnummer.IndexOf(My.Resources.modulO) = -1 Then
                            _nureigneDatenbank.Add(_Modul)
                        End If
                    Next


                    p_ListPVModule = _nureigneDatenbank

                End If

            End If
            ' Runs only when Aktuell is set. A module passes when its Aktuell matches the chosen
            ' decision: True with JA, False with NEIN; any other decision leaves an empty list.
            If (Me.m_Aktuell) Then
                Dim _Name As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)

                For Each _Modul As Galnelio.Artikel.PVModul In (p_ListPVModule)

                    If _Modul.Aktuell = True AndAlso (Base.Equals(Me.m_Aktuell_Entscheidung, Galnelio.Typ.Entscheidung.JA)) Then
                        _Name.Add(_Modul)
                    ElseIf _Modul.Aktuell = False AndAlso (Base.Equals(Me.m_Aktuell_Entscheidung, Galnelio.Typ.Entscheidung.NEIN)) Then
                        _Name.Add(_Modul)
                    End If
                Next
                p_ListPVModule = _Name
            End If

            If Not Me.m_LandLaenderfreigabe Is Nothing Then

                Dim _aLaenderListe As New System.Collections.Generic.List(Of Galnelio.Artikel.PVModul)
                For Each _amodul As Galnelio.Artikel.PVModul In (p_ListPVModule)
                    ' Modules without a Laenderfreigabe are kept; OrElse makes sure
                    ' istLandFreigegeben is only called on a module that has one.
                    If (_amodul.Laenderfreigabe Is Nothing) OrElse _amodul.Laenderfreigabe.istLandFreigegeben(Me.m_LandLaenderfreigabe) Then
                        _aLaenderListe.Add(_amodul)

                    End If

                Next
                p_ListPVModule = _aLaenderListe

            End If
            ' The count reflects the final list, for example 0 when a step removed every module. A
            ' caller that omits the argument gets no count back.
            p_count = p_ListPVModule.Count

            Return p_ListPVModule
        End Function


    End Class

End Namespace
