' Extends the base article with a culture name held as text and adds it to the base XML
' serialization. ReadXml walks the children of the current element and passes each one to
' ReadXmlSelect. ReadXmlSelect reads the culture element itself and hands any other element to the
' base class. WriteXml writes the base content first and then the culture element, and
' getDKArtikel picks the list entry whose culture name matches a given culture.
Imports System.Xml

Namespace Calnovia.Artikel
    <System.Diagnostics.DebuggerDisplay("{Artikel.Beschreibung1.Beschreibung_de_DE} ({Artikel.Artikelnummer})")> _
    Public Class DKArtikel
        Inherits Galnelio.Artikel.Artikel

        Private m_cultureinfo As String

        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' An empty element has no children, so it is consumed whole and the fields keep
                ' their constructor defaults.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                Else
                    ' The root's local name is kept so the loop stops at its own end tag rather
                    ' than at a nested child's end tag.
                    Dim rootElement As String = p_reader.LocalName()
                    p_reader.ReadStartElement(rootElement)
                    ' Each pass moves the reader forward: ReadXmlSelect or Skip consumes elements,
                    ' and Read passes other nodes such as whitespace; a False from Read ends the
                    ' method at the end of the input.
                    Do Until ((p_reader.LocalName = rootElement And p_reader.NodeType = XmlNodeType.EndElement))
                        If p_reader.NodeType = XmlNodeType.Element Then
                            If Not Me.ReadXmlSelect(p_reader) Then
                                p_reader.Skip()
                            End If
                        Else
                            If Not p_reader.Read() Then
                                Return
                            End If
                        End If
                    Loop
                    p_reader.ReadEndElement()
                End If
            Catch ex As Exception
                ' Errors are written to the console and then passed on to the caller.
                Console.WriteLine("DKArtikel.ReadXml: " & ex.Message & ex.StackTrace)
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when this class consumed the element; otherwise the base class decides, and
        ''' a False result makes ReadXml skip the element.
        ''' </summary>
        Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim result As Boolean
            Select Case p_reader.LocalName
                ' An element with this composed name is read by calling ReadXml on it, which
                ' consumes its whole subtree.
                Case MyConstants.XML_ARTIKELNUMMER & "s" & MyConstants.XML_DK_ARTIKEL
                    Me.ReadXml(p_reader)
                Case MyConstants.XML_DK_CULTUREINFO
                    m_cultureinfo = p_reader.ReadElementString
                Case Else
                    result = MyBase.ReadXmlSelect(p_reader)
                    Return result
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            Try
                MyBase.WriteXml(p_writer)
                ' The culture element follows the base content, but reading accepts it in any
                ' position because ReadXmlSelect dispatches by name.
                p_writer.WriteElementString(MyConstants.XML_DK_CULTUREINFO, Me.m_cultureinfo)
            Catch ex As Exception
                Console.WriteLine(ex.Message & "DKArtikel.WriteXml: " & ex.StackTrace)
                Throw
            End Try
        End Sub

        Public Sub New()
            MyBase.New()

            ' A new article holds the invariant culture's name until CultureInfo is set.
            Me.m_cultureinfo = System.Globalization.CultureInfo.InvariantCulture.ToString
        End Sub

        Public Property CultureInfo() As String
            Get
                Return m_cultureinfo
            End Get
            Set(ByVal Value As String)
                m_cultureinfo = Value
            End Set
        End Property

        '========= OPERATORS =============================================================================================================
        Public Shared Operator =(ByVal objA As DKArtikel, ByVal objB As DKArtikel) As Boolean
            If DKArtikel.Equals(objA, objB) = True Then
                Return True
            Else
                Return False
            End If
        End Operator

        Public Shared Operator <>(ByVal objA As DKArtikel, ByVal objB As DKArtikel) As Boolean
            If DKArtikel.Equals(objA, objB) = True Then
                Return False
            Else
                Return True
            End If
        End Operator

        ''' <summary>
        ''' Two Nothing values are equal, and a single Nothing is unequal. Otherwise only the base
        ''' Artikel comparison decides, so the culture name is not compared.
        ''' </summary>
        Private Shared Shadows Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            If objA Is Nothing And Not objB Is Nothing Then
                Return False
            ElseIf Not objA Is Nothing And objB Is Nothing Then
                Return False
            ElseIf objA Is Nothing And objB Is Nothing Then
                Return True
            Else
                If Galnelio.Artikel.Artikel.Equals(objA, objB) = False Then
                    Return False
                End If
            End If
            Return True
        End Function

        Public Shadows Function Copy() As DKArtikel
            Copy = MyBase.Copy

            Copy.CultureInfo = Me.CultureInfo
        End Function

        Public Shared Function getDKArtikel(ByVal p_currentCulture As System.Globalization.CultureInfo, ByVal p_listOfDKArtikel As List(Of DKArtikel)) As DKArtikel
            If p_listOfDKArtikel Is Nothing Then Return Nothing
            ' A Nothing list, a list with exactly one entry and a list with no matching culture
            ' all give Nothing.
            If p_listOfDKArtikel.Count = 1 Then Return Nothing
            For Each item1 As DKArtikel In p_listOfDKArtikel
                ' Culture names are compared as plain strings, and the first match in list order
                ' is returned.
                If item1.CultureInfo = p_currentCulture.ToString Then
                    Return item1
                End If
            Next
            Return Nothing
        End Function
    End Class
End Namespace
