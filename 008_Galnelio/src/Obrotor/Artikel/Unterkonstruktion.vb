' Defines a substructure article that adds no data of its own: it reuses the base article's XML
' writing, equality and copying, and changes only how its own XML element is read. ReadXml
' consumes the wrapper element and passes each child element to ReadXmlSelect. ReadXmlSelect
' either reads a nested element of the same name recursively or hands the child to the base class,
' and children nobody recognises are skipped. The instance Equals and both operators route through
' one shared Equals, which relies entirely on the base comparison.
Imports System.Xml

Namespace Obrotor.Artikel

	Public Class Unterkonstruktion
		Inherits Artikel
#Region "Konstanten"
        Public Const c_ARTNR_ProfilverbinderP1 = "GPV-02-0003-15"       'Obrotorähnlicher Profilverbinder
        Public Const c_ARTNR_ProfilverbinderP2 = "GPV-02-0003-17"       'Obrotorähnlicher Profilverbinder
        Public Const c_ARTNR_ProfilverbinderP3 = "GPV-02-0003-19"       'Obrotorähnlicher Profilverbinder
        Public Const c_ARTNR_KreuzverbinderZ1 = "GPV-02-0003-11"       'Obrotorähnlicher Kreuzverbinder
        Public Const c_ARTNR_KreuzverbinderA2 = "GPV-01-0010-52"       'Obrotorähnlicher Kreuzverbinder
        Public Const c_ARTNR_KreuzverbinderA3 = "GPV-01-0010-110"       'Obrotorähnlicher Kreuzverbinder
#End Region

#Region "IXMLSerialize"
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            Try 'Versuchen zu deserialisieren, um Artikeldaten auszulesen
                Dim elementName As String
                ' An empty element has no children, so it is consumed whole and the method returns
                ' without setting any values.
                If p_reader.IsEmptyElement = True Then
                    p_reader.ReadElementString()
                    Exit Sub
                Else
                    ' The name is captured before the start tag is read past, so the loop below
                    ' stops at this element's matching end tag; a nested element of the same name
                    ' is consumed whole by the recursive call before the loop can see its end tag.
                    elementName = p_reader.LocalName
                    p_reader.ReadStartElement(elementName)
                End If
                While Not (p_reader.LocalName = elementName And p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        If ReadXmlSelect(p_reader) = False Then                                                                        'Aufzurufen, um ausspezifizierte Werte aus dem Reader zu lesen
                            ' A child that neither this class nor the base recognises is skipped
                            ' with its whole subtree, which also moves the reader forward so the
                            ' loop cannot stall.
                            p_reader.Skip()
                        End If
                    ElseIf p_reader.Read() = False Then
                        Exit Sub
                    End If
                End While
                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw

            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Unterkonstruktion" ' the generic substructure node (its own name, as LANNELIA/SelraRio read it)
                    ' Reading the nested element in full leaves the reader past its end tag, and
                    ' returning True keeps the caller from skipping it a second time.
                    ReadXml(p_reader)
                    Return True
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            ' Only the base article data is written, which matches a reader that keeps no extra
            ' fields of its own.
            MyBase.WriteXml(p_writer)
        End Sub
#End Region
#Region "Constructor"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region
#Region "Methoden"
        ''' <summary>
        ''' Statischer Methoden vergleich, überprüft beide elemente auf gleichheit.
        ''' </summary>
        ''' <param name="p_p_objA">Artikel A</param>
        ''' <param name="p_p_objB">Artikel B</param>
        Overloads Shared Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean
            ' Only the base comparison decides equality, so no substructure-specific state takes
            ' part.
            If Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Nicht statische Equals methode, vergleich mit diesem Element
        ''' </summary>
        ''' <param name="p_obj">zu vergleichendes Element</param>
        Public Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
            Return Unterkonstruktion.Equals(Me, p_obj)
        End Function
        ''' <summary>
        ''' Comparisonoperator
        ''' </summary>
        Overloads Shared Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Unterkonstruktion.Equals(p_objA, p_objB)
        End Operator
        ''' <summary>
        ''' Comparisonoperator
        ''' </summary>
        Overloads Shared Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Not Unterkonstruktion.Equals(p_objA, p_objB)
        End Operator
        ''' <summary>
        ''' Copiert dieses Artikelelement
        ''' </summary>
        ''' <returns>Kopie</returns>
        Public Shadows Function Copy() As Unterkonstruktion
            ' The base copy is converted to this type implicitly, and the conversion succeeds only
            ' when the object it returns really is an Unterkonstruktion.
            Dim art As Unterkonstruktion = MyBase.Copy
            Return art
        End Function

        Public Overrides Function ToString() As String
            ' The display text is the article's first description.
            Return Me.getBeschreibung1
        End Function
#End Region
    End Class
End Namespace
