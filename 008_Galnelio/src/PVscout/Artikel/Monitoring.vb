' Defines a monitoring article that adds a license flag, a maximum power in watts and an accessory
' article number to the base article, and supports copying, XML reading and writing, and equality.
' ReadXml walks the child elements and hands each one to ReadXmlSelect. ReadXmlSelect fills the
' three own fields, passes a nested "Artikel" element to the base ReadXml and leaves other names
' to the base class. WriteXml writes the base content first and then the three fields. Equality
' compares only the three own fields, while the hash comes from the base article number.
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.Helper
Namespace PVscout.Artikel
Public Class Monitoring : Inherits Galnelio.Artikel.Artikel

#Region "Eigenschaften"
    Private m_Ist_Lizenz As Boolean = False
    Public Property Ist_Lizenz() As Boolean
        Get
            Return m_Ist_Lizenz
        End Get
        Set(ByVal value As Boolean)
            m_Ist_Lizenz = value
        End Set
    End Property
    Private m_MaxLeistung_W As Int32
    Public Property MaxLeistung_W() As Int32
        Get
            Return m_MaxLeistung_W
        End Get
        Set(ByVal value As Int32)
            m_MaxLeistung_W = value
        End Set
    End Property
    Private m_ZubehoerArtikelnummer As String
    Public Property ZubehoerArtikelnummer() As String
        Get
            Return m_ZubehoerArtikelnummer
        End Get
        Set(ByVal value As String)
            m_ZubehoerArtikelnummer = value
        End Set
    End Property
#End Region

#Region "Konstruktoren"
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Copy constructor used by Copy: the base constructor copies the inherited state, then the
    ''' three own fields are copied.
    ''' </summary>
    Public Sub New(ByVal p_Monitoring As Monitoring)
        MyBase.New(p_Monitoring)
        m_MaxLeistung_W = p_Monitoring.m_MaxLeistung_W
        m_ZubehoerArtikelnummer = p_Monitoring.m_ZubehoerArtikelnummer
        m_Ist_Lizenz = p_Monitoring.m_Ist_Lizenz
    End Sub
#End Region

#Region "Schnittstelle - IXmlSerializable"

    ''' <summary>
    ''' An empty element is consumed without setting anything, so the fields keep their current
    ''' values; if the reader runs out of input, the method returns without reading the end tag.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            If p_reader.IsEmptyElement = True Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            Dim sLocalName As String = p_reader.LocalName
            p_reader.ReadStartElement(sLocalName)
            Do Until p_reader.LocalName = sLocalName And p_reader.NodeType = System.Xml.XmlNodeType.EndElement
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    ' When ReadXmlSelect returns True it has already moved past the element;
                    ' otherwise Skip moves past it, so the loop always makes progress.
                    If Me.ReadXmlSelect(p_reader) = False Then p_reader.Skip()
                ElseIf p_reader.Read() = False Then
                    Exit Sub
                End If
            Loop
            p_reader.ReadEndElement()

        Catch ex As Exception
            ' Any failure is logged and then passed on to the caller.
            Console.WriteLine(ex.Message & "Error: " & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the element has been consumed here; unknown names go to the base class,
    ''' whose result decides whether ReadXml skips the element.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim sLocalName As String = p_reader.LocalName
        Select Case sLocalName
            Case "Artikel"
                ' An "Artikel" child carries the inherited data and is read by the base ReadXml as
                ' a nested element.
                MyBase.ReadXml(p_reader)
            Case "ZubehoerArtikelnummer"
                m_ZubehoerArtikelnummer = p_reader.ReadElementString
            Case "MaxLeistung_W"
                m_MaxLeistung_W = XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
            Case "Ist_Lizenz"
                m_Ist_Lizenz = XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' ReadXmlSelect matches elements by name, so reading does not depend on the order written
    ''' here.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
        p_writer.WriteElementString("MaxLeistung_W", XmlConvert.ToString(m_MaxLeistung_W))
        p_writer.WriteElementString("Ist_Lizenz", XmlConvert.ToString(m_Ist_Lizenz))
        p_writer.WriteElementString("ZubehoerArtikelnummer", m_ZubehoerArtikelnummer)
    End Sub

#End Region

#Region "Overrides"
    Public Overrides Function Copy() As Object
        Return New Monitoring(Me)
    End Function

    ''' <summary>
    ''' Only the base article number feeds the hash, not the fields that Equals compares.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return MyBase.Artikelnummer.GetHashCode()
    End Function

#End Region

#Region "Gleichheit von Objekten sicherstellen"
    ''' <summary>
    ''' Two references to the same object, including two Nothing values, are equal. Nothing or a
    ''' non-Monitoring object on either side gives False. Inherited properties are not compared.
    ''' </summary>
    Shared Shadows Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        If Object.ReferenceEquals(p_objA, p_objB) Then Return True
        If p_objA Is Nothing Then Return False
        If p_objB Is Nothing Then Return False
        Dim A As Monitoring = TryCast(p_objA, Monitoring)
        Dim B As Monitoring = TryCast(p_objB, Monitoring)
        If A Is Nothing Then Return False
        If B Is Nothing Then Return False
        If A.m_MaxLeistung_W <> B.m_MaxLeistung_W Then Return False
        If A.m_ZubehoerArtikelnummer <> B.m_ZubehoerArtikelnummer Then Return False
        If A.m_Ist_Lizenz <> B.m_Ist_Lizenz Then Return False


        Return True
    End Function
    Shadows Function Equals(ByVal p_obj As Object) As Boolean
        ' Calls the shared two-argument Equals with this instance as the first operand.
        Return Equals(Me, p_obj)
    End Function
    Public Shared Operator =(ByVal p_objA As Monitoring, ByVal p_objB As Monitoring) As Boolean
        ' Because this delegates to the shared Equals, two Nothing operands compare as equal.
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Monitoring, ByVal p_objB As Monitoring) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator
#End Region


End Class
End Namespace
