' Models a module distributor as an article, with string counts at input and output, string
' fusing, a DC connector, terminal cross-sections and current limits, plus the editor values
' declared in Modulverteiler.Eingabe. The copy constructor takes the electrical values, ID and
' Kennung over from another distributor, and Copy builds its result through that constructor.
' WriteXml writes the base article's elements first and then one element per own value.
' ReadXmlSelect recognises those same element names and passes every other name to the base class.
' The names in the two methods must change together, or a saved value is lost on loading.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Modulverteiler (Generatoranschlusskasten): führt Strings zusammen, wahlweise mit Strangsicherung.
    ''' </summary>
    Public Class Modulverteiler
        Inherits Artikel

        ''' <summary>
        ''' Backing fields for the string properties below; ReadXmlSelect fills them directly, so
        ''' reading from XML bypasses the property setters.
        ''' </summary>
        Private m_StranganzahlMax As Integer
        ''' <summary>
        ''' Reached through three properties, StranganzahlMax_Eingang, anzahlEingaenge and
        ''' maxAnzahlEingaenge, which all read and write this one value.
        ''' </summary>
        Private m_StranganzahlMax_Eingang As Integer
        Private m_StranganzahlMax_Ausgang As Integer
        ''' <summary>
        ''' False until it is set or read; an XML file without a StrangSicherung element leaves it
        ''' at that.
        ''' </summary>
        Private m_StrangSicherung As Boolean

        ''' <summary>
        ''' Leaves every own value at its default: counts 0, no fusing, no monitoring, and
        ''' DCAnschluss at UNBEKANNT.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds the object that Copy returns. The argument goes to the base constructor even when
        ''' it is Nothing, and the own values are taken over only when an argument is given.
        ''' </summary>
        Public Sub New(ByVal p_Modulverteiler As Modulverteiler)
            MyBase.New(p_Modulverteiler)
            If p_Modulverteiler IsNot Nothing Then
                m_StranganzahlMax = p_Modulverteiler.m_StranganzahlMax
                m_StranganzahlMax_Eingang = p_Modulverteiler.m_StranganzahlMax_Eingang
                m_StranganzahlMax_Ausgang = p_Modulverteiler.m_StranganzahlMax_Ausgang
                m_StrangSicherung = p_Modulverteiler.m_StrangSicherung
                DCAnschluss = p_Modulverteiler.DCAnschluss
                maxQuerschnittEingang_qmm = p_Modulverteiler.maxQuerschnittEingang_qmm
                maxQuerschnittAusgang_qmm = p_Modulverteiler.maxQuerschnittAusgang_qmm
                Stringueberwachung = p_Modulverteiler.Stringueberwachung
                MaxI = p_Modulverteiler.MaxI
                MaxIAnschluss = p_Modulverteiler.MaxIAnschluss
                ' The copy starts with the source's ID and Kennung, so the two objects share an ID
                ' until a caller gives the copy a new one.
                ID = p_Modulverteiler.ID
                Kennung = p_Modulverteiler.Kennung
            End If
        End Sub

        ''' <summary>Höchstzahl der Strings am Ausgang.</summary>
        Public Property StranganzahlMax As Integer
            Get
                Return m_StranganzahlMax
            End Get
            Set(value As Integer)
                m_StranganzahlMax = value
            End Set
        End Property

        ''' <summary>Höchstzahl der Strings am Eingang.</summary>
        Public Property StranganzahlMax_Eingang As Integer
            Get
                Return m_StranganzahlMax_Eingang
            End Get
            Set(value As Integer)
                m_StranganzahlMax_Eingang = value
            End Set
        End Property

        ''' <summary>Höchstzahl der Strings am Ausgang.</summary>
        Public Property StranganzahlMax_Ausgang As Integer
            Get
                Return m_StranganzahlMax_Ausgang
            End Get
            Set(value As Integer)
                m_StranganzahlMax_Ausgang = value
            End Set
        End Property

        ''' <summary>Gibt an, ob je Strang eine Sicherung verbaut ist.</summary>
        Public Property StrangSicherung As Boolean
            Get
                Return m_StrangSicherung
            End Get
            Set(value As Boolean)
                m_StrangSicherung = value
            End Set
        End Property

        ''' <summary>Bezeichnung in den Sprachen (die erste Beschreibung).</summary>
        Public Property Bezeichnung As Galnelio.Datentypen.ArtikelText
            Get
                ' Bezeichnung is the same object as Beschreibung1, which Name reads through
                ' getBeschreibung1 and which setBezeichnung creates when it is Nothing.
                Return Beschreibung1
            End Get
            Set(value As Galnelio.Datentypen.ArtikelText)
                Beschreibung1 = value
            End Set
        End Property

        ''' <summary>Anzahl der String-Eingänge (die Höchstzahl der Strings am Eingang).</summary>
        Public Property anzahlEingaenge As Integer
            Get
                ' Goes through the StranganzahlMax_Eingang property, so all three input-count
                ' names stay equal. For example, setting anzahlEingaenge to 8 makes
                ' StranganzahlMax_Eingang and maxAnzahlEingaenge both read 8.
                Return StranganzahlMax_Eingang
            End Get
            Set(value As Integer)
                StranganzahlMax_Eingang = value
            End Set
        End Property

        ''' <summary>
        ''' A third name for the input count, with the same storage as anzahlEingaenge.
        ''' </summary>
        Public Property maxAnzahlEingaenge As Integer
            Get
                Return StranganzahlMax_Eingang
            End Get
            Set(value As Integer)
                StranganzahlMax_Eingang = value
            End Set
        End Property

        ''' <summary>Steckverbinder der DC-Anschlüsse.</summary>
        Public Property DCAnschluss As Galnelio.Typ.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT

        ''' <summary>Größter Leiterquerschnitt der Eingangs- und der Ausgangsklemmen in mm² (für den Kabelweg bei Klemmanschluss).</summary>
        Public Property maxQuerschnittEingang_qmm As Double
        Public Property maxQuerschnittAusgang_qmm As Double

        ''' <summary>Gibt an, ob der Verteiler die Strings überwacht.</summary>
        Public Property Stringueberwachung As Boolean
        ''' <summary>Höchster Strom je String-Eingang und je Anschluss, in der Einheit, in der die Verteilersuche sie vergleicht (Strom in A mal 1000).</summary>
        Public Property MaxI As Double
        Public Property MaxIAnschluss As Double

        Public Overrides Function Copy() As Object
            ' Delegates to the copy constructor, so a value that the constructor does not take
            ' over is missing from the copy as well.
            Return New Modulverteiler(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' Handles one child element with the reader on its start tag. Each own case reads the
            ' element's content and then returns True. An unknown name goes to the base article,
            ' and the base method's answer is returned instead.
            Select Case p_reader.LocalName
                Case "StranganzahlMax" : m_StranganzahlMax = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "StranganzahlMax_Eingang" : m_StranganzahlMax_Eingang = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "StranganzahlMax_Ausgang" : m_StranganzahlMax_Ausgang = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "StrangSicherung" : m_StrangSicherung = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "maxQuerschnittEingang_qmm" : maxQuerschnittEingang_qmm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "maxQuerschnittAusgang_qmm" : maxQuerschnittAusgang_qmm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Stringueberwachung" : Stringueberwachung = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "MaxI" : MaxI = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "MaxIAnschluss" : MaxIAnschluss = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                ' die Werte der Maske des Verteiler-Editors (Modulverteiler.Eingabe)
                Case "Hoehe" : Hoehe = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Breite" : Breite = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Tiefe" : Tiefe = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                ' These element names spell the umlaut as ue (Anzahl_Anschluesse, Stueckzahl) and
                ' must match what WriteXml writes, letter for letter.
                Case "Anzahl_Anschluesse" : Anzahl_Anschlüsse = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "maxModule" : maxModule = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Stueckzahl" : Stückzahl = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "UnterkonstruktionFestpreis" : UnterkonstruktionFestpreis = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Ueberspannungsschutz" : Ueberspannungsschutz = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "Trennschalter" : Trennschalter = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                ' A new connector object takes the nested content. If the file has no DCAnschluss
                ' element, the distributor keeps the connector it had, which is UNBEKANNT on a new
                ' object.
                Case "DCAnschluss"
                    DCAnschluss = New Galnelio.Typ.Anschluss
                    DCAnschluss.ReadXml(p_reader)
                Case Else
                    ' An element none of the cases knows is left to the base article, which then
                    ' decides whether it was handled.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            ' Base elements come first. ReadXmlSelect picks values by element name, not by
            ' position, so the order of the own elements below does not affect reading.
            MyBase.WriteXml(p_writer)
            ' XmlConvert writes culture-independent text, such as "true" or "false" and a decimal
            ' point, so the file reads the same on any machine.
            p_writer.WriteElementString("StranganzahlMax", XmlConvert.ToString(m_StranganzahlMax))
            p_writer.WriteElementString("StranganzahlMax_Eingang", XmlConvert.ToString(m_StranganzahlMax_Eingang))
            p_writer.WriteElementString("StranganzahlMax_Ausgang", XmlConvert.ToString(m_StranganzahlMax_Ausgang))
            p_writer.WriteElementString("StrangSicherung", XmlConvert.ToString(m_StrangSicherung))
            p_writer.WriteElementString("maxQuerschnittEingang_qmm", XmlConvert.ToString(maxQuerschnittEingang_qmm))
            p_writer.WriteElementString("maxQuerschnittAusgang_qmm", XmlConvert.ToString(maxQuerschnittAusgang_qmm))
            p_writer.WriteElementString("Stringueberwachung", XmlConvert.ToString(Stringueberwachung))
            p_writer.WriteElementString("MaxI", XmlConvert.ToString(MaxI))
            p_writer.WriteElementString("MaxIAnschluss", XmlConvert.ToString(MaxIAnschluss))
            p_writer.WriteElementString("Hoehe", XmlConvert.ToString(Hoehe))
            p_writer.WriteElementString("Breite", XmlConvert.ToString(Breite))
            p_writer.WriteElementString("Tiefe", XmlConvert.ToString(Tiefe))
            p_writer.WriteElementString("Anzahl_Anschluesse", XmlConvert.ToString(Anzahl_Anschlüsse))
            p_writer.WriteElementString("maxModule", XmlConvert.ToString(maxModule))
            p_writer.WriteElementString("Stueckzahl", XmlConvert.ToString(Stückzahl))
            p_writer.WriteElementString("UnterkonstruktionFestpreis", XmlConvert.ToString(UnterkonstruktionFestpreis))
            p_writer.WriteElementString("Ueberspannungsschutz", XmlConvert.ToString(Ueberspannungsschutz))
            p_writer.WriteElementString("Trennschalter", XmlConvert.ToString(Trennschalter))
            ' The connector is written as a wrapping DCAnschluss element around its own XML, and
            ' only while it is set; a reader of such a file then keeps its default connector.
            If DCAnschluss IsNot Nothing Then
                p_writer.WriteStartElement("DCAnschluss")
                DCAnschluss.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub


        ' Used by ModPVscout.31, which picks boxes with string fusing by it being above 0: the box's standard module value, held; 0 until the data sets it.
        Public Property ma_Standardmodul As Decimal
    End Class

End Namespace
