' Adds no data of its own to the base article. XML reading uses the same child-walking loop, but
' every named child is handled by the base. Writing, equality and copying all defer to the base,
' and the = and <> operators route through the shared Equals.
Namespace LANDANEX.Artikel
Public Class Unterkonstruktion
    Inherits Artikel

#Region "xml"
    Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)
        Try
            If (p_Reader.IsEmptyElement()) Then
                p_Reader.ReadElementString()
                Exit Sub
            End If
            Dim strName As String
            strName = p_Reader.LocalName()
            p_Reader.ReadStartElement(strName)
            ' Ends on the end tag whose name matches the start tag. Unhandled child elements are
            ' skipped, and a stream that ends early exits without ReadEndElement.
            Do While Not (p_Reader.LocalName = strName And p_Reader.NodeType = Xml.XmlNodeType.EndElement)
                If p_Reader.NodeType = Xml.XmlNodeType.Element Then
                    If Not (ReadXmlSelect(p_Reader)) Then p_Reader.Skip()
                Else
                    If Not p_Reader.Read() Then Exit Sub
                End If
            Loop
            p_Reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean
        Dim strName As String
        strName = p_Reader.LocalName()
        Select Case strName
            ' An empty local name means no named node is current, so the whole element is parsed
            ' through ReadXml.
            Case ""
                ReadXml(p_Reader)
            Case Else
                Return MyBase.ReadXmlSelect(p_Reader)
        End Select
        Return True
    End Function


    Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)

        MyBase.WriteXml(p_Writer)

    End Sub
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Vergleich"
    Public Overloads Shared Function Equals(ByVal p_ObjA As Unterkonstruktion, ByVal p_ObjB As Unterkonstruktion) As Boolean
        ' There are no Nothing checks here, so Nothing arguments are handled however the base
        ' comparison handles them.
        If Galnelio.Artikel.Artikel.Equals(p_ObjA, p_ObjB) = False Then Return False
        Return True
    End Function

    Public Overloads Function Equals(ByVal p_Obj As Unterkonstruktion) As Boolean
        Return Equals(Me, p_Obj)
    End Function

    Public Shared Operator =(ByVal p_ObjA As Unterkonstruktion, ByVal p_ObjB As Unterkonstruktion) As Boolean
        ' Resolves to the shared two-argument Equals, so <> is exactly its negation.
        Return Equals(p_ObjA, p_ObjB)
    End Operator

    Public Shared Operator <>(ByVal p_ObjA As Unterkonstruktion, ByVal p_ObjB As Unterkonstruktion) As Boolean
        Return Not Equals(p_ObjA, p_ObjB)
    End Operator
#End Region

#Region "Copy"
    Public Overloads Function Copy() As Unterkonstruktion
        Dim retUnterkonstruktion As Unterkonstruktion
        ' The result of the base copy is converted to Unterkonstruktion on assignment.
        retUnterkonstruktion = MyBase.Copy
        Return retUnterkonstruktion
    End Function
#End Region

#Region "string Repräsentation"
    Public Overrides Function ToString() As String
        Return getBeschreibung1()
    End Function
#End Region
End Class
End Namespace
