Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Basis aller Artikel (PV-Module, Wechselrichter, Gestellsystem-Teile ...): Artikelnummer,
    ''' Hersteller und Beschreibung. Abgeleitete Klassen lesen ihre eigenen Elemente in
    ''' ReadXmlSelect und reichen unbekannte an die Basis weiter.
    ''' </summary>
    Public Class Artikel
        Implements IXmlSerializable

        Private m_Artikelnummer As String = String.Empty
        Private m_Hersteller As String = String.Empty
        Private m_HerstellerID As Integer
        Private m_Beschreibung1 As String = String.Empty
        Private m_Beschreibung2 As String = String.Empty

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Artikel As Artikel)
            If p_Artikel IsNot Nothing Then
                p_Artikel.CopyTo(Me)
            End If
        End Sub

        Public Property Artikelnummer As String
            Get
                Return m_Artikelnummer
            End Get
            Set(value As String)
                m_Artikelnummer = value
            End Set
        End Property

        Public Property Hersteller As String
            Get
                Return m_Hersteller
            End Get
            Set(value As String)
                m_Hersteller = value
            End Set
        End Property

        Public Property HerstellerID As Integer
            Get
                Return m_HerstellerID
            End Get
            Set(value As Integer)
                m_HerstellerID = value
            End Set
        End Property

        Public Property Beschreibung1 As String
            Get
                Return m_Beschreibung1
            End Get
            Set(value As String)
                m_Beschreibung1 = value
            End Set
        End Property

        Public Property Beschreibung2 As String
            Get
                Return m_Beschreibung2
            End Get
            Set(value As String)
                m_Beschreibung2 = value
            End Set
        End Property

        Public Overridable Function getBeschreibung1() As String
            Return m_Beschreibung1
        End Function

        ''' <summary>
        ''' Überträgt die Artikeldaten dieser Basis auf p_Ziel.
        ''' </summary>
        Public Overridable Sub CopyTo(ByVal p_Ziel As Artikel)
            If p_Ziel Is Nothing Then Exit Sub
            p_Ziel.m_Artikelnummer = m_Artikelnummer
            p_Ziel.m_Hersteller = m_Hersteller
            p_Ziel.m_HerstellerID = m_HerstellerID
            p_Ziel.m_Beschreibung1 = m_Beschreibung1
            p_Ziel.m_Beschreibung2 = m_Beschreibung2
        End Sub

        Public Overridable Function Copy() As Object
            Return New Artikel(Me)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            Dim a As Artikel = TryCast(p_objA, Artikel)
            Dim b As Artikel = TryCast(p_objB, Artikel)
            If a Is Nothing OrElse b Is Nothing Then Return False
            Return a.m_Artikelnummer = b.m_Artikelnummer AndAlso a.m_Hersteller = b.m_Hersteller AndAlso a.m_Beschreibung1 = b.m_Beschreibung1
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Artikel.Equals(Me, p_obj)
        End Function

        Public Overrides Function GetHashCode() As Integer
            If m_Artikelnummer Is Nothing Then Return 0
            Return m_Artikelnummer.GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            Return m_Beschreibung1
        End Function

#Region "IXmlSerializable"
        Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest das eigene Element; jedes Kindelement geht an ReadXmlSelect, unbekannte werden
        ''' übersprungen.
        ''' </summary>
        Public Overridable Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            Dim l_Name As String = p_reader.LocalName
            p_reader.ReadStartElement(l_Name)
            Do Until p_reader.LocalName = l_Name And p_reader.NodeType = XmlNodeType.EndElement
                If p_reader.NodeType = XmlNodeType.Element Then
                    If Not ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                ElseIf Not p_reader.Read() Then
                    Exit Sub
                End If
            Loop
            p_reader.ReadEndElement()
        End Sub

        ''' <summary>
        ''' Liest ein Element der Artikelbasis; False, wenn es keines der Basis ist.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Artikelnummer"
                    m_Artikelnummer = p_reader.ReadElementString()
                Case "Hersteller"
                    m_Hersteller = p_reader.ReadElementString()
                Case "HerstellerID"
                    m_HerstellerID = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Beschreibung1"
                    m_Beschreibung1 = p_reader.ReadElementString()
                Case "Beschreibung2"
                    m_Beschreibung2 = p_reader.ReadElementString()
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Public Overridable Sub WriteXml(ByVal p_writer As XmlWriter) Implements IXmlSerializable.WriteXml
            p_writer.WriteElementString("Artikelnummer", m_Artikelnummer)
            p_writer.WriteElementString("Hersteller", m_Hersteller)
            p_writer.WriteElementString("HerstellerID", XmlConvert.ToString(m_HerstellerID))
            p_writer.WriteElementString("Beschreibung1", m_Beschreibung1)
            p_writer.WriteElementString("Beschreibung2", m_Beschreibung2)
        End Sub
#End Region

    End Class

End Namespace
