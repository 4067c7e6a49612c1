' Gives the PV module's values the alternative names that import and the module masks use. Most of
' these names are pass-through properties over the module's own fields, so several names read and
' write one stored value. Length and width each have three millimetre names plus one metre name
' that converts by 1000; power has three names, and MPP voltage, MPP current and short-circuit
' current have two each. Values with no field elsewhere are kept in the private fields declared
' first, and the three private helpers at the end copy, read and write them. A new field therefore
' needs a line in each of the three helpers, with matching element names in the reader and the
' writer.
Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte des PV-Moduls unter den Namen, die der Modulimport (ModPVscout.5) und die
    ''' Modulmasken setzen und lesen; Werte in anderer Einheit rechnen hier um.
    ''' </summary>
    Partial Public Class PVModul

        ''' <summary>
        ''' Starts as an empty string rather than Nothing, as DatenblattLink and Bemerkung do, so
        ''' these read as empty text before any value is set.
        ''' </summary>
        Private m_Typ As String = String.Empty
        ''' <summary>
        ''' Defaults to the UNBEKANNT connector. schreibeImportwerte writes the Anschluss element
        ''' only while this is not Nothing.
        ''' </summary>
        Private m_Anschluss As Galnelio.Typ.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT
        ''' <summary>
        ''' Both enums default to UNBEKANNT; they are written by member name and parsed back by
        ''' name.
        ''' </summary>
        Private m_Technologie As Galnelio.Typ.Zellen = Galnelio.Typ.Zellen.UNBEKANNT
        Private m_Modulmaterial As Galnelio.Typ.Zellenmaterial = Galnelio.Typ.Zellenmaterial.UNBEKANNT
        Private m_NOCT As Decimal
        ''' <summary>
        ''' Held in percent (17.5, not 0.175). ETA_STC_absolut divides it by 100, and falls back to
        ''' power over area only while it is 0 or below.
        ''' </summary>
        Private m_Wirkungsgrad_Prozent As Decimal
        ''' <summary>
        ''' Kept apart from Impp_A, so setting Strom leaves StromImMpp and ImppSTC unchanged, and
        ''' the other way round.
        ''' </summary>
        Private m_Strom As Decimal
        ''' <summary>
        ''' Percent per kelvin, unlike the voltage and current coefficients further down, which are
        ''' absolute values kept outside this file.
        ''' </summary>
        Private m_TK_Pmpp_ProzentProK As Decimal
        Private m_Favorit As Boolean
        Private m_MaximalerRueckstrom As Decimal
        Private m_Schneelast As Decimal
        Private m_Windlast As Decimal
        Private m_DatenblattLink As String = String.Empty
        Private m_Bemerkung As String = String.Empty
        ''' <summary>
        ''' Created here and replaced by a fresh copy in kopiereImportwerte. leseImportwert appends
        ''' to it, so reading into a module that already has entries keeps the old ones.
        ''' </summary>
        Private m_Merkmale As New List(Of String)

        ''' <summary>Name des Herstellers (der Hersteller des Artikels).</summary>
        Public Property Herstellername As String
            Get
                ' The same storage that GetPVModulHerstellerName returns, so a maker name set by
                ' the import shows in the module details.
                Return Hersteller
            End Get
            Set(value As String)
                Hersteller = value
            End Set
        End Property

        ''' <summary>
        ''' Bezeichnung and ArtikelBezeichnung both read and replace the first description, and Name
        ''' returns its text, so all three change together. GetModulBezeichnung returns an empty
        ''' string while it is Nothing.
        ''' </summary>
        Public Property Bezeichnung As Galnelio.Datentypen.ArtikelText
            Get
                Return Beschreibung1
            End Get
            Set(value As Galnelio.Datentypen.ArtikelText)
                Beschreibung1 = value
            End Set
        End Property

        ''' <summary>
        ''' A second name for the same first description; assigning either name replaces the one
        ''' ArtikelText object.
        ''' </summary>
        Public Property ArtikelBezeichnung As Galnelio.Datentypen.ArtikelText
            Get
                Return Beschreibung1
            End Get
            Set(value As Galnelio.Datentypen.ArtikelText)
                Beschreibung1 = value
            End Set
        End Property

        ''' <summary>Länge in mm.</summary>
        Public Property Laenge As Decimal
            Get
                ' Laenge, Modullaenge_mm and LaengeInMM all pass straight through to Laenge_mm
                ' without conversion; Modulhoehe is the length name that converts.
                Return Laenge_mm
            End Get
            Set(value As Decimal)
                Laenge_mm = value
            End Set
        End Property

        ''' <summary>Breite in mm.</summary>
        Public Property Breite As Decimal
            Get
                ' Breite, Modulbreite_mm and BreiteInMM pass straight through to Breite_mm;
                ' Modulbreite is the width name that works in metres.
                Return Breite_mm
            End Get
            Set(value As Decimal)
                Breite_mm = value
            End Set
        End Property

        ''' <summary>Länge in mm.</summary>
        Public Property Modullaenge_mm As Decimal
            Get
                Return Laenge_mm
            End Get
            Set(value As Decimal)
                Laenge_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Another name for Laenge_mm. GetModuldimension prints this value before the width, for
        ''' example 1650 in "1650 x 992".
        ''' </summary>
        Public Property LaengeInMM As Decimal
            Get
                Return Laenge_mm
            End Get
            Set(value As Decimal)
                Laenge_mm = value
            End Set
        End Property

        ''' <summary>Breite in mm.</summary>
        Public Property Modulbreite_mm As Decimal
            Get
                Return Breite_mm
            End Get
            Set(value As Decimal)
                Breite_mm = value
            End Set
        End Property

        Public Property BreiteInMM As Decimal
            Get
                Return Breite_mm
            End Get
            Set(value As Decimal)
                Breite_mm = value
            End Set
        End Property

        ''' <summary>Zellenmaterial (das Modulmaterial).</summary>
        Public Property Zellenmaterial As Galnelio.Typ.Zellenmaterial
            Get
                ' Goes through the Modulmaterial property rather than the field, so both names
                ' always agree.
                Return Modulmaterial
            End Get
            Set(value As Galnelio.Typ.Zellenmaterial)
                Modulmaterial = value
            End Set
        End Property

        ''' <summary>Nennleistung im MPP in W.</summary>
        Public Property Pmpp As Decimal
            Get
                ' Pmpp, NennleistungWp and Leistung are three names for Pmpp_W. ETA_STC_absolut
                ' uses Pmpp_W when no efficiency is set: 330 W on 1.65 m² gives 330 / 1650 = 0.2.
                Return Pmpp_W
            End Get
            Set(value As Decimal)
                Pmpp_W = value
            End Set
        End Property

        Public Property NennleistungWp As Decimal
            Get
                Return Pmpp_W
            End Get
            Set(value As Decimal)
                Pmpp_W = value
            End Set
        End Property

        ''' <summary>MPP-Spannung bei STC in V.</summary>
        Public Property vMpp As Decimal
            Get
                ' vMpp and Spannung share Umpp_V, so the import and the mask see one MPP voltage.
                Return Umpp_V
            End Get
            Set(value As Decimal)
                Umpp_V = value
            End Set
        End Property

        ''' <summary>MPP-Strom bei STC in A.</summary>
        Public Property ImppSTC As Decimal
            Get
                ' ImppSTC and StromImMpp share Impp_A; Strom is held apart from both.
                Return Impp_A
            End Get
            Set(value As Decimal)
                Impp_A = value
            End Set
        End Property

        ''' <summary>Kurzschlussstrom bei STC in A.</summary>
        Public Property IkurzSTC As Decimal
            Get
                ' IkurzSTC and KurzSchlussStrom share Isc_A.
                Return Isc_A
            End Get
            Set(value As Decimal)
                Isc_A = value
            End Set
        End Property

        ''' <summary>Name des Moduls (der Text der ersten Beschreibung).</summary>
        Public ReadOnly Property Name As String
            Get
                ' Read-only; it follows whatever ArtikelText Bezeichnung or ArtikelBezeichnung
                ' currently hold.
                Return getBeschreibung1()
            End Get
        End Property

        ''' <summary>Typenbezeichnung des Herstellers.</summary>
        Public Property Typ As String Implements Galnelio.Interface.Elektrik.IPVModul.Typ
            Get
                ' Code holding the module as IPVModul reaches this same field, so the import and
                ' the electrical code see one Typ.
                Return m_Typ
            End Get
            Set(value As String)
                m_Typ = value
            End Set
        End Property

        ''' <summary>Steckverbinder der Anschlussleitungen.</summary>
        Public Property Anschluss As Galnelio.Typ.Anschluss Implements Galnelio.Interface.Elektrik.IPVModul.Anschluss
            Get
                Return m_Anschluss
            End Get
            Set(value As Galnelio.Typ.Anschluss)
                m_Anschluss = value
            End Set
        End Property

        ''' <summary>
        ''' RahmenTyp and Rahmen both map to ModulRahmen, so either import name sets the single
        ''' frame type.
        ''' </summary>
        Public Property RahmenTyp As Galnelio.Typ.PVModulrahmen
            Get
                Return ModulRahmen
            End Get
            Set(value As Galnelio.Typ.PVModulrahmen)
                ModulRahmen = value
            End Set
        End Property

        Public Property Rahmen As Galnelio.Typ.PVModulrahmen
            Get
                Return ModulRahmen
            End Get
            Set(value As Galnelio.Typ.PVModulrahmen)
                ModulRahmen = value
            End Set
        End Property

        ''' <summary>Zelltechnologie.</summary>
        Public Property Technologie As Galnelio.Typ.Zellen
            Get
                ' Kept as the enum value. GetSolarZellArt shows it through ToString, and
                ' schreibeImportwerte stores the same member name.
                Return m_Technologie
            End Get
            Set(value As Galnelio.Typ.Zellen)
                m_Technologie = value
            End Set
        End Property

        ''' <summary>Zellenmaterial.</summary>
        Public Property Modulmaterial As Galnelio.Typ.Zellenmaterial
            Get
                Return m_Modulmaterial
            End Get
            Set(value As Galnelio.Typ.Zellenmaterial)
                m_Modulmaterial = value
            End Set
        End Property

        ''' <summary>Nennleistung in W (Pmpp).</summary>
        Public Property Leistung As Decimal
            Get
                Return Pmpp_W
            End Get
            Set(value As Decimal)
                Pmpp_W = value
            End Set
        End Property

        ''' <summary>
        ''' ToleranzMinus and ToleranzPlus only rename Pmpp_NegTol and Pmpp_PosTol; no sign or unit
        ''' conversion happens here.
        ''' </summary>
        Public Property ToleranzMinus As Decimal
            Get
                Return Pmpp_NegTol
            End Get
            Set(value As Decimal)
                Pmpp_NegTol = value
            End Set
        End Property

        Public Property ToleranzPlus As Decimal
            Get
                Return Pmpp_PosTol
            End Get
            Set(value As Decimal)
                Pmpp_PosTol = value
            End Set
        End Property

        ''' <summary>Nennbetriebstemperatur der Zelle in °C.</summary>
        Public Property NOCT As Decimal
            Get
                Return m_NOCT
            End Get
            Set(value As Decimal)
                m_NOCT = value
            End Set
        End Property

        ''' <summary>Modulwirkungsgrad in Prozent (17,5 für 0,175).</summary>
        Public Property Wirkungsgrad As Decimal
            Get
                ' Returned exactly as stored. The ETA_STC_absolut setter writes value * 100 here,
                ' so 0.175 set there reads back as 17.5.
                Return m_Wirkungsgrad_Prozent
            End Get
            Set(value As Decimal)
                m_Wirkungsgrad_Prozent = value
            End Set
        End Property

        ''' <summary>MPP-Spannung in V.</summary>
        Public Property Spannung As Decimal
            Get
                Return Umpp_V
            End Get
            Set(value As Decimal)
                Umpp_V = value
            End Set
        End Property

        ''' <summary>Leerlaufspannung in V.</summary>
        Public Property LeerlaufSpannung As Decimal
            Get
                Return Uoc_V
            End Get
            Set(value As Decimal)
                Uoc_V = value
            End Set
        End Property

        ''' <summary>MPP-Strom in A.</summary>
        Public Property StromImMpp As Decimal
            Get
                Return Impp_A
            End Get
            Set(value As Decimal)
                Impp_A = value
            End Set
        End Property

        ''' <summary>Nennstrom in A (ohne Angabe Leistung / Spannung).</summary>
        Public Property Strom As Decimal
            Get
                Return m_Strom
            End Get
            Set(value As Decimal)
                m_Strom = value
            End Set
        End Property

        ''' <summary>Kurzschlussstrom in A.</summary>
        Public Property KurzSchlussStrom As Decimal
            Get
                Return Isc_A
            End Get
            Set(value As Decimal)
                Isc_A = value
            End Set
        End Property

        ''' <summary>Modulhöhe (lange Seite) in m; gehalten als Länge in mm.</summary>
        Public Property Modulhoehe As Decimal
            Get
                ' Converts millimetres to metres on read: a Laenge_mm of 1650 gives 1.65.
                Return Laenge_mm / 1000D
            End Get
            Set(value As Decimal)
                ' Converts back on write: 1.65 stores 1650, which Laenge, LaengeInMM and
                ' Modullaenge_mm then all return.
                Laenge_mm = value * 1000D
            End Set
        End Property

        ''' <summary>Modulbreite in m; gehalten als Breite in mm.</summary>
        Public Property Modulbreite As Decimal
            Get
                ' A Breite_mm of 992 reads as 0.992 here, and setting 0.992 stores 992 again.
                Return Breite_mm / 1000D
            End Get
            Set(value As Decimal)
                Breite_mm = value * 1000D
            End Set
        End Property

        ''' <summary>Temperaturkoeffizient der Leistung in %/K.</summary>
        Public Property TemperaturkoeffizientLeistung As Decimal
            Get
                Return m_TK_Pmpp_ProzentProK
            End Get
            Set(value As Decimal)
                m_TK_Pmpp_ProzentProK = value
            End Set
        End Property

        ''' <summary>Temperaturkoeffizient der Leerlaufspannung, absolut in V/K.</summary>
        Public Property TemperaturkoeffizientSpannung As Decimal
            Get
                ' Absolute V/K, passed to TK_Uoc_VproK as is; unlike the efficiency pair, no
                ' percentage conversion happens here.
                Return TK_Uoc_VproK
            End Get
            Set(value As Decimal)
                TK_Uoc_VproK = value
            End Set
        End Property

        ''' <summary>Temperaturkoeffizient des Kurzschlussstroms, absolut in A/K.</summary>
        Public Property TemperaturkoeffizientStrom As Decimal
            Get
                Return TK_Isc_AproK
            End Get
            Set(value As Decimal)
                TK_Isc_AproK = value
            End Set
        End Property

        ''' <summary>Gewicht in kg.</summary>
        Public Property Gewicht As Decimal
            Get
                ' Gewicht_Kg is also what GetModulgewichtFlaechebezogen divides by the area.
                Return Gewicht_Kg
            End Get
            Set(value As Decimal)
                Gewicht_Kg = value
            End Set
        End Property

        Public Property MaximaleSystemspannung As Decimal
            Get
                Return UmaxSystem_V
            End Get
            Set(value As Decimal)
                UmaxSystem_V = value
            End Set
        End Property

        Public Property Favorit As Boolean
            Get
                Return m_Favorit
            End Get
            Set(value As Boolean)
                m_Favorit = value
            End Set
        End Property

        ''' <summary>Maximaler Rückstrom in A.</summary>
        Public Property MaximalerRueckstrom As Decimal
            Get
                Return m_MaximalerRueckstrom
            End Get
            Set(value As Decimal)
                m_MaximalerRueckstrom = value
            End Set
        End Property

        ''' <summary>Zulässige Schneelast in Pa.</summary>
        Public Property Schneelast As Decimal
            Get
                Return m_Schneelast
            End Get
            Set(value As Decimal)
                m_Schneelast = value
            End Set
        End Property

        ''' <summary>Zulässige Windlast in Pa.</summary>
        Public Property Windlast As Decimal
            Get
                Return m_Windlast
            End Get
            Set(value As Decimal)
                m_Windlast = value
            End Set
        End Property

        Public Property DatenblattLink As String
            Get
                Return m_DatenblattLink
            End Get
            Set(value As String)
                m_DatenblattLink = value
            End Set
        End Property

        Public Property Bemerkung As String
            Get
                Return m_Bemerkung
            End Get
            Set(value As String)
                m_Bemerkung = value
            End Set
        End Property

        ''' <summary>Merkmale als Text (z. B. eine unbekannte Technologie aus dem Import).</summary>
        Public Property Merkmale As List(Of String)
            Get
                Return m_Merkmale
            End Get
            Set(value As List(Of String))
                ' Stores the given list itself, not a copy, so later changes to the caller's list
                ' show here. The list must not be Nothing, because kopiereImportwerte builds a new
                ' list from it and schreibeImportwerte enumerates it.
                m_Merkmale = value
            End Set
        End Property

        ''' <summary>Datum des Eintrags (das Aktualisierungsdatum des Artikels).</summary>
        Public Property Erstellungsdatum As Date
            Get
                ' Shares UpdateDatum, so setting either name changes both.
                Return UpdateDatum
            End Get
            Set(value As Date)
                UpdateDatum = value
            End Set
        End Property

        ''' <summary>Kopiert die Werte, die nur unter den Importnamen stehen.</summary>
        Private Sub kopiereImportwerte(ByVal p_PVModul As PVModul)
            ' Takes every private field of this file from p_PVModul, which must not be Nothing,
            ' since its fields are read from the first line on.
            m_Typ = p_PVModul.m_Typ
            m_Anschluss = p_PVModul.m_Anschluss
            m_Technologie = p_PVModul.m_Technologie
            m_Modulmaterial = p_PVModul.m_Modulmaterial
            m_NOCT = p_PVModul.m_NOCT
            m_Wirkungsgrad_Prozent = p_PVModul.m_Wirkungsgrad_Prozent
            m_Strom = p_PVModul.m_Strom
            m_TK_Pmpp_ProzentProK = p_PVModul.m_TK_Pmpp_ProzentProK
            m_Favorit = p_PVModul.m_Favorit
            m_MaximalerRueckstrom = p_PVModul.m_MaximalerRueckstrom
            m_Schneelast = p_PVModul.m_Schneelast
            m_Windlast = p_PVModul.m_Windlast
            m_DatenblattLink = p_PVModul.m_DatenblattLink
            m_Bemerkung = p_PVModul.m_Bemerkung
            ' A new list with the same entries, so adding a Merkmal to the copy leaves the
            ' source's list unchanged.
            m_Merkmale = New List(Of String)(p_PVModul.m_Merkmale)
        End Sub

        ''' <summary>Liest ein Element der Importwerte; False, wenn es keines ist.</summary>
        Private Function leseImportwert(ByVal p_reader As System.Xml.XmlReader) As Boolean
            ' Dispatches on the element's local name. Each handled case reads that element's
            ' content and then returns True.
            Select Case p_reader.LocalName
                Case "Typ" : m_Typ = p_reader.ReadElementString()
                Case "Anschluss"
                    ' A fresh connector object takes the nested content, so reading fills a new
                    ' object rather than the one held before.
                    m_Anschluss = New Galnelio.Typ.Anschluss
                    m_Anschluss.ReadXml(p_reader)
                ' Enum.Parse takes the member name that schreibeImportwerte writes with ToString.
                ' It is case-sensitive and throws ArgumentException on a name the enum lacks.
                Case "Technologie" : m_Technologie = CType([Enum].Parse(GetType(Galnelio.Typ.Zellen), p_reader.ReadElementString()), Galnelio.Typ.Zellen)
                Case "Modulmaterial" : m_Modulmaterial = CType([Enum].Parse(GetType(Galnelio.Typ.Zellenmaterial), p_reader.ReadElementString()), Galnelio.Typ.Zellenmaterial)
                Case "NOCT" : m_NOCT = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Wirkungsgrad" : m_Wirkungsgrad_Prozent = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Strom" : m_Strom = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "TemperaturkoeffizientLeistung" : m_TK_Pmpp_ProzentProK = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                ' XmlConvert.ToBoolean accepts only true, false, 1 or 0, and throws
                ' FormatException on any other text.
                Case "Favorit" : m_Favorit = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "MaximalerRueckstrom" : m_MaximalerRueckstrom = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Schneelast" : m_Schneelast = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Windlast" : m_Windlast = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "DatenblattLink" : m_DatenblattLink = p_reader.ReadElementString()
                Case "Bemerkung" : m_Bemerkung = p_reader.ReadElementString()
                ' Each Merkmal element adds one entry, so three such elements give three entries
                ' more; the list is not cleared first.
                Case "Merkmal" : m_Merkmale.Add(p_reader.ReadElementString())
                Case Else
                    ' Returns False without reading, so the caller can hand the same element to
                    ' another reader.
                    Return False
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Writes the elements that leseImportwert matches by name; a renamed element here must be
        ''' renamed there too.
        ''' </summary>
        Private Sub schreibeImportwerte(ByVal p_writer As System.Xml.XmlWriter)
            p_writer.WriteElementString("Typ", m_Typ)
            ' When the connector is Nothing, no element is written, and a reader of that file
            ' keeps its default UNBEKANNT connector.
            If m_Anschluss IsNot Nothing Then
                p_writer.WriteStartElement("Anschluss")
                m_Anschluss.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            ' Enum member names round-trip through ToString and Enum.Parse, so renaming an enum
            ' member breaks reading files saved before.
            p_writer.WriteElementString("Technologie", m_Technologie.ToString())
            p_writer.WriteElementString("Modulmaterial", m_Modulmaterial.ToString())
            ' XmlConvert writes decimals culture-independently with a point, for example 45.5, so
            ' the text does not depend on the machine's settings.
            p_writer.WriteElementString("NOCT", System.Xml.XmlConvert.ToString(m_NOCT))
            p_writer.WriteElementString("Wirkungsgrad", System.Xml.XmlConvert.ToString(m_Wirkungsgrad_Prozent))
            p_writer.WriteElementString("Strom", System.Xml.XmlConvert.ToString(m_Strom))
            p_writer.WriteElementString("TemperaturkoeffizientLeistung", System.Xml.XmlConvert.ToString(m_TK_Pmpp_ProzentProK))
            p_writer.WriteElementString("Favorit", System.Xml.XmlConvert.ToString(m_Favorit))
            p_writer.WriteElementString("MaximalerRueckstrom", System.Xml.XmlConvert.ToString(m_MaximalerRueckstrom))
            p_writer.WriteElementString("Schneelast", System.Xml.XmlConvert.ToString(m_Schneelast))
            p_writer.WriteElementString("Windlast", System.Xml.XmlConvert.ToString(m_Windlast))
            p_writer.WriteElementString("DatenblattLink", m_DatenblattLink)
            p_writer.WriteElementString("Bemerkung", m_Bemerkung)
            ' One Merkmal element per entry, in list order; an empty list writes none.
            For Each l_Merkmal As String In m_Merkmale
                p_writer.WriteElementString("Merkmal", l_Merkmal)
            Next
        End Sub

    End Class

End Namespace
