' Haken is an article that adds a single flag, istEinSet, to the base article and reports the base
' article's first description as its fastening-means name. Reading XML walks the element's
' children and hands each one to ReadXmlSelect. That method handles istEinSet itself and passes
' every other name to the base class. Writing emits the base content first and then istEinSet. The
' copy constructors and Equals carry and compare the flag alongside the base data.
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio


Namespace PVscout.Artikel
Public Class Haken
    Inherits Galnelio.Artikel.Artikel
    Implements Interfaces.IBefestigungsmittel

#Region " Eigenschaften"

    Private m_istEinSet As Boolean
    Public Property istEinSet() As Boolean
        Get
            Return m_istEinSet
        End Get
        Set(ByVal value As Boolean)
            m_istEinSet = value
        End Set
    End Property

    '''<summary>Liefert die Bezeichnung des Befestigungsmittels</summary>
    Public Function getBefestigungsmittelName() As String Implements Interfaces.IBefestigungsmittel.getBefestigungsmittelName
        Return MyBase.getBeschreibung1()
    End Function

#End Region

#Region " XML Serialisierung"

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            If Not p_reader.IsEmptyElement Then
                Dim xmlName As String = p_reader.LocalName
                ' ReadStartElement leaves the reader on the first child node, where the loop
                ' begins.
                p_reader.ReadStartElement(xmlName)

                ' Runs until this element's own end tag. Unknown child elements are skipped whole
                ' with Skip so the reader always advances; if Read hits end of input, the
                ' sub returns without reading the end tag.
                Do Until p_reader.LocalName = xmlName And p_reader.NodeType = XmlNodeType.EndElement

                    If p_reader.NodeType = XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(p_reader) Then
                            ' ReadXmlSelect returns False for names that neither this class nor
                            ' the base claims.
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Exit Sub
                    End If

                Loop

                p_reader.ReadEndElement()
            Else
                ' An empty element has no children, so ReadElementString consumes it whole and
                ' moves the reader past it.
                p_reader.ReadElementString()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal reader As System.Xml.XmlReader) As Boolean

        Select Case reader.LocalName

            ' A node with an empty local name is handed to the base ReadXml and counts as handled.
            Case ""
                MyBase.ReadXml(reader)

            Case "istEinSet"
                ' ReadElementString consumes the whole element, so the outer loop resumes on the
                ' following node.
                m_istEinSet = Helper.xml.XMLStringToBoolean(reader.ReadElementString(), False)

            Case Else
                Return MyBase.ReadXmlSelect(reader)
        End Select

        Return True
    End Function


    Overrides Sub WriteXml(ByVal writer As XmlWriter)
        MyBase.WriteXml(writer)

        ' XmlConvert writes "true" or "false" after all base elements.
        writer.WriteElementString("istEinSet", XmlConvert.ToString(Me.m_istEinSet))

    End Sub


#End Region

#Region " Kopieren"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_istEinSet As Boolean)
        MyBase.New(p_Base)

        Me.istEinSet = p_istEinSet
    End Sub

    Public Sub New(ByVal pHaken As Haken)
        MyBase.New(pHaken)

        Me.istEinSet = pHaken.istEinSet
    End Sub

    Public Shadows Function Copy() As Haken
        Try
            Return New Haken(Me)
        Catch ex As Exception
            ' Any exception during construction yields Nothing, so callers must check the result.
            Return Nothing
        End Try
    End Function

    Public Shared Shadows Function Equals(ByVal objA As Haken, ByVal objB As Haken) As Boolean

        ' The base comparison settles the null cases, and the flag is compared only when both
        ' objects exist.
        If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then
            Return False
        End If

        If objA IsNot Nothing AndAlso objB IsNot Nothing AndAlso objA.istEinSet <> objB.istEinSet Then
            Return False
        End If

        Return True
    End Function
#End Region

End Class
End Namespace
