' Models a DC disconnector article: string limits for the whole unit, its input and its output,
' conductor cross-sections, voltage and current ratings, MPP tracker count and the DC connector.
' The copy constructor used by Copy carries these values over after the base copy. WriteXml writes
' the base first, then each value as culture-invariant text, and DCAnschluss as a nested element
' only when it is set. ReadXmlSelect reads the same element names back and passes unknown ones to
' the base. A lower block adds a subcategory, a parent article number, a reduced-inverter flag and
' a Variante wrapper around the article itself.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' DC-Freischalter zwischen Strings und Wechselrichter.
    ''' </summary>
    Public Class Freischalter
        Inherits Artikel

        ''' <summary>Elementname der Freischalter-Artikel in den Stufen.</summary>
        Public Const XMLTag As String = "PVscout.Artikel.Freischalter"

        Private m_StranganzahlMax As Integer
        Private m_StranganzahlMax_Eingang As Integer
        Private m_StranganzahlMax_Ausgang As Integer

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Freischalter As Freischalter)
            MyBase.New(p_Freischalter)
            ' A Nothing source leaves every value here at its default, after the base constructor
            ' has received that same Nothing.
            If p_Freischalter IsNot Nothing Then
                m_StranganzahlMax = p_Freischalter.m_StranganzahlMax
                m_StranganzahlMax_Eingang = p_Freischalter.m_StranganzahlMax_Eingang
                m_StranganzahlMax_Ausgang = p_Freischalter.m_StranganzahlMax_Ausgang
                ' Anschluss is a reference type, so the copy and the source point at the same
                ' connector object; ReadXmlSelect replaces it with a new object rather than
                ' reading into it, which leaves the other article's connector untouched.
                DCAnschluss = p_Freischalter.DCAnschluss
                maxEingangsquerschnitt_qmm = p_Freischalter.maxEingangsquerschnitt_qmm
                maxAusgangsquerschnitt_qmm = p_Freischalter.maxAusgangsquerschnitt_qmm
                UdcMax_V = p_Freischalter.UdcMax_V
                ImaxProStrang_A = p_Freischalter.ImaxProStrang_A
                ImaxGesamt_A = p_Freischalter.ImaxGesamt_A
                AnzMPPTracker = p_Freischalter.AnzMPPTracker
            End If
        End Sub

        ''' <summary>Höchstzahl der Strings.</summary>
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

        ''' <summary>Steckverbinder der DC-Anschlüsse.</summary>
        Public Property DCAnschluss As Galnelio.Typ.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT

        ''' <summary>Größter Leiterquerschnitt der Eingangs- und der Ausgangsklemmen in mm² (für den Kabelweg bei Klemmanschluss).</summary>
        Public Property maxEingangsquerschnitt_qmm As Double
        Public Property maxAusgangsquerschnitt_qmm As Double

        ''' <summary>Größte DC-Eingangsspannung in V, größter Strom je Strang und gesamt in A (FrmDCFreischalterInfo).</summary>
        Public Property UdcMax_V As Decimal
        Public Property ImaxProStrang_A As Decimal
        Public Property ImaxGesamt_A As Decimal

        ''' <summary>Zahl der MPP-Tracker, auf die der Freischalter die Strings aufteilt (Verschaltung.8).</summary>
        Public Property AnzMPPTracker As Integer

        ''' <summary>
        ''' The duplicate carries exactly what the copy constructor and the base copy take over.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New Freischalter(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                ' Each numeric element goes through a Galnelio.Helper.XML converter with 0 as
                ' second argument; ReadElementString moves the reader past the element it reads.
                Case "StranganzahlMax" : m_StranganzahlMax = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "StranganzahlMax_Eingang" : m_StranganzahlMax_Eingang = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "StranganzahlMax_Ausgang" : m_StranganzahlMax_Ausgang = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "maxEingangsquerschnitt_qmm" : maxEingangsquerschnitt_qmm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "maxAusgangsquerschnitt_qmm" : maxAusgangsquerschnitt_qmm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "UdcMax_V" : UdcMax_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "ImaxProStrang_A" : ImaxProStrang_A = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "ImaxGesamt_A" : ImaxGesamt_A = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "AnzMPPTracker" : AnzMPPTracker = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "DCAnschluss"
                    ' A fresh Anschluss is created before reading, so the element never overwrites
                    ' a connector object that a copied article still shares; if the element is
                    ' absent, the UNBEKANNT default stays.
                    DCAnschluss = New Galnelio.Typ.Anschluss
                    DCAnschluss.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            ' True signals that this class consumed the element; only unmatched names reach the
            ' base.
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            ' XmlConvert.ToString writes culture-invariant text, so a cross-section of 2.5 becomes
            ' "2.5" whatever the current culture.
            p_writer.WriteElementString("StranganzahlMax", XmlConvert.ToString(m_StranganzahlMax))
            p_writer.WriteElementString("StranganzahlMax_Eingang", XmlConvert.ToString(m_StranganzahlMax_Eingang))
            p_writer.WriteElementString("StranganzahlMax_Ausgang", XmlConvert.ToString(m_StranganzahlMax_Ausgang))
            p_writer.WriteElementString("maxEingangsquerschnitt_qmm", XmlConvert.ToString(maxEingangsquerschnitt_qmm))
            p_writer.WriteElementString("maxAusgangsquerschnitt_qmm", XmlConvert.ToString(maxAusgangsquerschnitt_qmm))
            p_writer.WriteElementString("UdcMax_V", XmlConvert.ToString(UdcMax_V))
            p_writer.WriteElementString("ImaxProStrang_A", XmlConvert.ToString(ImaxProStrang_A))
            p_writer.WriteElementString("ImaxGesamt_A", XmlConvert.ToString(ImaxGesamt_A))
            p_writer.WriteElementString("AnzMPPTracker", XmlConvert.ToString(AnzMPPTracker))
            ' A Nothing connector writes no DCAnschluss element; reading such data back into a new
            ' Freischalter leaves the UNBEKANNT default rather than Nothing.
            If DCAnschluss IsNot Nothing Then
                p_writer.WriteStartElement("DCAnschluss")
                DCAnschluss.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub


        ' Used by ModPVscout.29/.31 and Projekt.9: the switch's article subcategory, the article number of the article it belongs to and whether it is the reduced inverter variant, held as the data sets them.
        Public Property Artikelunterkategorie As Galnelio.Typ.Artikelunterkategorieart = Galnelio.Typ.Artikelunterkategorieart.DC_FREISCHALTER
        ''' <summary>
        ''' Neither this nor the two neighbouring properties appears in WriteXml, ReadXmlSelect or
        ''' the copy constructor, so they hold only what code sets on this instance.
        ''' </summary>
        Public Property ArtikelnummerUebergeordnet As String = String.Empty
        Public Property WR_Reduziert As Boolean

        Public Function ArtikelUnterkategorieGleich(ByVal p_Kategorie As Galnelio.Typ.Artikelunterkategorieart) As Boolean
            ' Compares with the = operator of Artikelunterkategorieart; the property starts at
            ' DC_FREISCHALTER, so an article whose subcategory was never set answers as
            ' DC_FREISCHALTER.
            Return Me.Artikelunterkategorie = p_Kategorie
        End Function

        ''' <summary>Die Variante des Freischalters, die in die Stückliste geht (Projekt.9): dieser Artikel.</summary>
        Public ReadOnly Property Variante As FreischalterVariante
            Get
                ' Each read builds a new wrapper, so two reads give different objects; both refer
                ' to this same article, not to a copy of it.
                Return New FreischalterVariante(Me)
            End Get
        End Property

        Public Class FreischalterVariante
            Public Sub New(ByVal p_Artikel As Freischalter)
                ' The reference is fixed once set because Artikel is read-only, but the article it
                ' points to stays changeable.
                Me.Artikel = p_Artikel
            End Sub
            Public ReadOnly Property Artikel As Freischalter
        End Class
    End Class

End Namespace
