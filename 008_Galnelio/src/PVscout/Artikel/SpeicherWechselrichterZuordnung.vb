' Holds one inverter's assignment of PV storage units: a key, a flag for inverters with PV
' storage, and an optional list of combinable storage names. The copy constructor and Copy build
' an independent instance with its own list. Equality matches key and flag, then checks the lists
' only loosely. ReadXml and ReadXmlSelect fill the fields from the children of one XML element,
' and WriteXml writes the same children in the opposite direction.
Namespace PVscout.Artikel
Public Class SpeicherWechselrichterZuordnung

#Region "Fields"


    Private m_WrMitPvSpeicher As Boolean

    Private m_Key As String


    ''' <summary>
    ''' May stay Nothing. WriteXml then leaves out its element, and the copy constructor keeps it
    ''' Nothing.
    ''' </summary>
    Private m_KombinierbarePvSpeicher As List(Of String)

#End Region

#Region "Properties"

    ' WrMitPvSpeicher
    Public Property WrMitPvSpeicher() As Boolean
        Get
            Return m_WrMitPvSpeicher
        End Get
        Set(ByVal value As Boolean)
            m_WrMitPvSpeicher = value
        End Set
    End Property

    ' Key
    Public Property Key() As String
        Get
            Return m_Key
        End Get
        Set(ByVal value As String)
            m_Key = value
        End Set
    End Property


    ' KombinierbarePvSpeicher
    Public Property KombinierbarePvSpeicher() As List(Of String)
        Get
            Return m_KombinierbarePvSpeicher
        End Get
        Set(ByVal value As List(Of String))
            m_KombinierbarePvSpeicher = value
        End Set
    End Property


#End Region

#Region "Construktors"

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Builds a new list holding the source's strings, so changing one list's entries leaves the
    ''' other unchanged. An empty source list becomes an empty list, not Nothing.
    ''' </summary>
    Public Sub New(ByVal p_SpeicherWechselrichterZuordnung As SpeicherWechselrichterZuordnung)
        Me.New()

        If p_SpeicherWechselrichterZuordnung.KombinierbarePvSpeicher IsNot Nothing Then

            Me.m_KombinierbarePvSpeicher = New List(Of String)

            If p_SpeicherWechselrichterZuordnung.KombinierbarePvSpeicher.Count > 0 Then

                For Each sPvSpeicher As String In p_SpeicherWechselrichterZuordnung.KombinierbarePvSpeicher
                    Me.m_KombinierbarePvSpeicher.Add(sPvSpeicher)
                Next

            End If
        End If

        Me.m_Key = p_SpeicherWechselrichterZuordnung.Key
        Me.m_WrMitPvSpeicher = p_SpeicherWechselrichterZuordnung.WrMitPvSpeicher

    End Sub

#End Region

#Region "Methods"

    Public Function Copy() As Object
        Return New SpeicherWechselrichterZuordnung(Me)
    End Function


    ''' <summary>
    ''' A Nothing or non-matching argument gives False, so two Nothing operands of = are unequal and
    ''' &lt;&gt; yields True.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

        Dim objA As SpeicherWechselrichterZuordnung = TryCast(p_objA, SpeicherWechselrichterZuordnung)
        Dim objB As SpeicherWechselrichterZuordnung = TryCast(p_objB, SpeicherWechselrichterZuordnung)

        If objA Is Nothing Then
            Return False
        End If

        If objB Is Nothing Then
            Return False
        End If

        If objA.Key = objB.Key AndAlso (objA.WrMitPvSpeicher = objB.WrMitPvSpeicher) Then

            ' ein Feld ist nicht gefüllt
            If objA.KombinierbarePvSpeicher Is Nothing OrElse objB.KombinierbarePvSpeicher Is Nothing Then
                Return True
            End If

            ' beide Felder sind nicht gleich lang gefüllt
            If objA.KombinierbarePvSpeicher.Count <> objB.KombinierbarePvSpeicher.Count Then
                Return False
            End If

            Return True

        Else
            Return False
        End If

    End Function

    Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
        Return Equals(Me, p_obj)
    End Function

    Public Shared Operator =(ByVal p_objA As SpeicherWechselrichterZuordnung, ByVal p_objB As SpeicherWechselrichterZuordnung) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As SpeicherWechselrichterZuordnung, ByVal p_objB As SpeicherWechselrichterZuordnung) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

    Public Overrides Function ToString() As String
        Return Me.Key
    End Function

#End Region

#Region "IXMLSerializable"

    Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            ' A self-closed element such as <X/> has no children; reading it consumes it and
            ' leaves every field unchanged.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            Dim sEndElementName As String = p_reader.LocalName                                  'Outer Element
            p_reader.ReadStartElement(sEndElementName)

            ' Loops until the end tag of the outer element read above, skipping text, whitespace
            ' and other nodes along the way.
            Do While (p_reader.LocalName = sEndElementName And p_reader.NodeType = Xml.XmlNodeType.EndElement) = False

                If p_reader.NodeType = Xml.XmlNodeType.Element Then

                    If ReadXmlSelect(p_reader) Then Continue Do

                    ' Unknown child elements are consumed here so the loop can move past them.
                    p_reader.ReadElementString()
                    Continue Do
                Else
                    ' Stops at the end of the stream without reading an end tag.
                    If p_reader.Read() = False Then Exit Sub
                End If
            Loop

            ' EndElement
            p_reader.ReadEndElement()

        Catch ex As Exception
            ' The exception is only printed and then swallowed, so fields read before the failure
            ' keep their new values.
            Console.WriteLine(Me.GetType().FullName & " - " & ex.Message & " " & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Returning True tells ReadXml that this call has already consumed the element.
    ''' </summary>
    Public Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim sElementname As String = p_reader.LocalName

        Select Case sElementname

            Case "WrMitPvSpeicher"
                ' Accepts the "true" or "false" text that WriteXml produces with XmlConvert.
                m_WrMitPvSpeicher = CBool(p_reader.ReadElementString)

            Case "Key"
                m_Key = p_reader.ReadElementString

            Case "KombinierbarePvSpeicher"
                ' Steps past the wrapper's start tag and one more node before the helper reads the
                ' entries.
                p_reader.ReadStartElement()
                p_reader.Read()
                m_KombinierbarePvSpeicher = Galnelio.Helper.XML.ReadListFromXML(Of String)(p_reader)

            Case Else
                Return False

        End Select

        Return True
    End Function


    ''' <summary>
    ''' Writes only the child elements. The enclosing element belongs to the caller, and ReadXml
    ''' accepts the children in any order.
    ''' </summary>
    Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)

        If m_KombinierbarePvSpeicher IsNot Nothing Then
            p_writer.WriteStartElement("KombinierbarePvSpeicher")
            Galnelio.Helper.XML.WriteListToXML(Of String)(p_writer, m_KombinierbarePvSpeicher)
            p_writer.WriteEndElement()
        End If

        p_writer.WriteElementString("Key", CStr(m_Key))

        p_writer.WriteElementString("WrMitPvSpeicher", CStr(Xml.XmlConvert.ToString(m_WrMitPvSpeicher)))

    End Sub

#End Region

End Class
End Namespace
