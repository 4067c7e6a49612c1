' Defines an article type for substructure parts that adds fixed article numbers for connector
' parts and otherwise relies on the inherited article behaviour. Reading XML walks the children of
' the current element and hands each one to ReadXmlSelect, which passes names it does not handle
' to the base class. Any element that neither level claims is skipped. Writing, equality, copying
' and the text form all defer to the base article, so the class keeps no state of its own.
Imports System.Xml
Namespace IXRATEC.Artikel
Public Class Unterkonstruktion : Inherits Galnelio.Artikel.Artikel
    ''' <summary>
    ''' Article numbers for the profile connectors P1, P2 and P3.
    ''' </summary>
    Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15"

    Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17"

    Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19"

    ''' <summary>
    ''' Kreuzverbinder für das Schienenprofil: 
    ''' </summary>
    ''' <remarks>Z1 : GPV-02-0003-11
    ''' </remarks>
    Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"

    ''' <summary>
    ''' Kreuzverbinder für die beiden senkrechten Konstruktionsträger untereinander. 
    ''' </summary>
    ''' <remarks>A2 : GPV-01-0010-52 
    ''' </remarks>
    Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"

    ''' <summary>
    ''' Kreuzverbinder für die beiden senkrechten Konstruktionsträger untereinander.
    ''' </summary>
    ''' <remarks>A3 : GPV-01-0010-110 </remarks>
    Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"

#Region " XML Serialisierung "

#Region " Einlesen und Initialisieren des Zustands des Objekts "
    Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
        Dim strStartAtElement As String

        Try
            ' An empty element has no children, so it is consumed in a single read and no values
            ' are set.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
            Else
                strStartAtElement = p_reader.LocalName
                p_reader.ReadStartElement(strStartAtElement)

                ' The loop ends either at the matching end tag of the start element, which is
                ' consumed, or when the reader runs out of input.
                While True
                    If ((p_reader.LocalName = strStartAtElement) And (p_reader.NodeType = XmlNodeType.EndElement)) Then
                        p_reader.ReadEndElement()
                        Exit While
                    End If

                    If (p_reader.NodeType = XmlNodeType.Element) Then
                        ' ReadXmlSelect returns False for names that neither this class nor the
                        ' base recognizes. Skip then moves past the whole element, including its
                        ' children.
                        If (Not Me.ReadXmlSelect(p_reader)) Then
                            p_reader.Skip()
                        End If
                    Else
                        ' Text, whitespace and other non-element nodes are stepped over one node
                        ' at a time.
                        If (Not p_reader.Read()) Then
                            Exit While
                        End If
                    End If
                End While
            End If
        Catch ex As Exception
            ' Throw without an argument rethrows the exception with its original stack trace.
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
        Dim strStartAtElement As String

        strStartAtElement = p_reader.LocalName

        ' Only an empty local name is handled here, by reading it through ReadXml. Every other
        ' name goes to the base class, and its result decides whether ReadXml skips the element.
        Select Case strStartAtElement
            Case ""
                Me.ReadXml(p_reader)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function

#End Region

#Region " Abspeichern des Zustands (aller Eigenschaften) des Objekts "
    Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
        MyBase.WriteXml(p_writer)
    End Sub
#End Region

#End Region

#Region " Eigenschaften "

#End Region

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overloads Shared Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean
        ' Equality rests solely on the base article comparison, because this class adds no fields
        ' of its own.
        If (Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB)) Then
            Return False
        End If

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

    Public Shadows Function Copy() As Unterkonstruktion
        Dim dummy As Unterkonstruktion

        ' The base copy is converted to Unterkonstruktion on assignment, and that conversion fails
        ' at run time if the base returns an object of another type.
        dummy = MyBase.Copy()
        Return dummy
    End Function

    Public Overrides Function ToString() As String
        ' The article's first description serves as its display text.
        Return MyBase.getBeschreibung1()
    End Function

End Class
End Namespace
