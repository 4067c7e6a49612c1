' Defines a catalogue article that adds public connector part-number constants to the shared
' article base and reads itself from XML by walking the children of its own root element. ReadXml
' consumes the root start tag, passes each child element to ReadXmlSelect, and skips any element
' that is not handled. ReadXmlSelect reads an element named "123" back into this instance and
' hands every other element to the base class. Writing, equality, copying and ToString all defer
' to the base class.
Imports Galnelio.Artikel.eBezugsgroesse
Imports System.Xml

Namespace Lanvotra.Artikel

Public Class Unterkonstruktion
    Inherits Galnelio.Artikel.Artikel

    ''' <summary>
    ''' None of these public constants is read anywhere in this class.
    ''' </summary>
    Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15"' Verbinder Nord - Süd
    Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17"' Verbinder Ost - West ohne Gefälle
    Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19"' Verbinder Ost - West mit Gefälle
    Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"' Kreuzverbinder S-Haken
    Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"' Kreuzverbinder A-Haken
    Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"' Kreuzverbinder mit Mittelkeil

#Region "IO"

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            Dim strRootName As String
            ' An empty root has no children and no end tag, so it is consumed whole and the method
            ' returns before ReadEndElement.
            If p_reader.IsEmptyElement Then : p_reader.ReadElementString() : Return : End If

            'read the root name
            strRootName = p_reader.LocalName
            p_reader.ReadStartElement(strRootName)

            ' Child elements are consumed whole by ReadXmlSelect or Skip, so this loop stops only
            ' at the root's own end tag.
            While Not (p_reader.LocalName = strRootName) Or p_reader.NodeType <> XmlNodeType.EndElement

                If p_reader.NodeType = XmlNodeType.Element Then
                    ' True means the handler has already advanced past the element, so skipping it
                    ' here would lose the following sibling.
                    If Me.ReadXmlSelect(p_reader) Then Continue While
                    p_reader.Skip()
                Else
                    ' At end of input the method returns without reading the end tag.
                    If Not p_reader.Read() Then Return
                End If

            End While


            'allways keep this at the end
            p_reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim strAttribute As String = p_reader.LocalName

        Select Case strAttribute
            Case "123"
                ' The children of this element are merged into the same instance through this
                ' class's own ReadXml.
                Me.ReadXml(p_reader)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        'call the base class method for writing xml
        MyBase.WriteXml(p_writer)
    End Sub

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Equals"

    Public Overloads Shared Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean
        ' No fields are added, so the result matches the base comparison.
        If Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) Then Return False
        Return True
    End Function

    Public Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
        Return Equals(Me, p_obj)
    End Function

    Public Overloads Shared Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

#End Region

#Region "Clone"

    ''' <summary>
    ''' Because the method is Shadows, a call through a base-typed reference runs the base Copy
    ''' instead.
    ''' </summary>
    Public Shadows Function Copy() As Unterkonstruktion
        Dim n As Unterkonstruktion = MyBase.Copy
        Return n
    End Function

#End Region

    Public Overrides Function ToString() As String
        ' Uses the base article's first description text.
        Return MyBase.getBeschreibung1
    End Function


End Class

End Namespace
