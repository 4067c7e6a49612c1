' Extends Galnelio.Artikel.Artikel with fixed article numbers for profile and cross connectors,
' plus XML reading, equality, copy and text helpers. ReadXml reads past the element's start tag,
' hands each child element to ReadXmlSelect, skips any child the base does not accept, and stops
' at the matching end tag. Writing, equality and copying all defer to the base article.
Imports System.Xml

Imports Galnelio.DTO

Imports elmenia.Interface


Namespace elmenia.Artikel

	Partial Public Class Unterkonstruktion
        Inherits Galnelio.Artikel.Artikel

#Region "Artikelnummern"
        ''' <summary>
        ''' vordefinierte Artikelnummern Profilverbinder
        ''' </summary>
        Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15"
        Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17"
        Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19"

        ''' <summary>
        ''' Kreuzverbinder
        ''' </summary>
        Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"
        Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"
        Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"

#End Region

#Region "Xml"
        ''' <summary>
        ''' lädt das Objekt aus XML
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            Try
                ' An empty element such as <X/> has no children and no end tag, so it is consumed
                ' whole and the method returns at once.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If
                Dim l_bolElement_ As Boolean = False


                Dim l_strElementName_ As String
                l_strElementName_ = p_reader.LocalName
                ' The element's own name is kept so the loop can recognise its closing tag.
                p_reader.ReadStartElement(l_strElementName_)

                While True
                    ' Only the end tag with the remembered local name finishes reading, and
                    ' ReadEndElement moves the reader past it so the caller continues at the next
                    ' sibling.
                    If p_reader.LocalName = l_strElementName_ And p_reader.NodeType = XmlNodeType.EndElement Then
                        '** Always exit on the end of the first element
                        p_reader.ReadEndElement()
                        Exit While
                    End If

                    ' Text, whitespace and comment nodes between children are stepped over one at
                    ' a time, and Read returning False means the input ended, which also stops the
                    ' loop.
                    If p_reader.NodeType <> XmlNodeType.Element Then
                        If p_reader.Read() = False Then
                            Exit While
                        End If
                    Else
                        ' When no handler accepts a child element, Skip moves past it and its
                        ' whole subtree, so the loop never stays on the same node.
                        If Me.ReadXmlSelect(p_reader) = False Then
                            p_reader.Skip()
                        End If
                    End If
                End While
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' schreibt das Objekt in XML
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            ' Only the base article's data is written.
            MyBase.WriteXml(p_writer)
        End Sub

        ''' <summary>
        ''' handles Read ReadXml input and returns False, if ReadXml shall continue with the next node. In this
        ''' case the calling ReadXml read was not called
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim l_bolElement_ As Boolean = False

            ' An element with an empty local name re-enters ReadXml, and every other name goes to
            ' the base, whose result tells ReadXml whether to skip.
            Select Case p_reader.LocalName
                Case ""
                    Me.ReadXml(p_reader)
                    Return True
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

        End Function

#End Region

#Region "Konstruktor"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Gleichheitsfunktionen"
        ''' <summary>
        ''' prüft die Gleichheit zweier Unterkonstruktionen
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean

            ' The result depends only on the base article comparison.
            If Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) = False Then Return False

            Return True
        End Function

        ''' <summary>
        ''' prüft die Gleichheit
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
            ' Passing Me as the first argument routes this to the shared comparison above.
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator
#End Region

#Region "Funktionen"
        ''' <summary>
        ''' erzeugt eine Kopie der eigenen Unterkonstruktion
        ''' </summary>
        Public Shadows Function Copy() As Unterkonstruktion
            ' DirectCast throws InvalidCastException if the base copy is not an Unterkonstruktion.
            Copy = DirectCast(MyBase.Copy, Unterkonstruktion)
            Return Copy
        End Function

        Public Overrides Function ToString() As String
            ' The text shown for this object is the value returned by getBeschreibung1.
            Return Me.getBeschreibung1
        End Function
#End Region


    End Class


End Namespace
