' Serializes a stage to and from XML along with an optional PVscout article, compares two such
' stages, copies them and converts one to Galnelio.Auslegung.Stufe.Freischalter. WriteXml has the
' base class write its part first and then nests the article in its XMLTag element. ReadXml walks
' the children of its own element and passes each recognised child to the base class or to a new
' article object. Equals, Copy and KonvertiereZuFSS all work on the article and the Anzahl
' property.
Option Explicit On
Option Strict On

Imports Galnelio.Interface

Namespace Galnelio.Stufe
    Partial Public Class Freischalter
        Inherits Galnelio.Stufe.Stufe

        ''' <summary>
        ''' Optional article. When it is Nothing, WriteXml writes no nested element, and ReadXml
        ''' sets it only if an XMLTag child appears.
        ''' </summary>
        Private m_Freischalter As Global.PVscout.Artikel.Freischalter

        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteXml(writer)
            If Not (m_Freischalter Is Nothing) Then
                writer.WriteStartElement(Global.PVscout.Artikel.Freischalter.XMLTag)
                m_Freischalter.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
            Try
                Dim eigenerTyp As String
                Dim elementname As String
                ' An empty element has no children to parse, so it is consumed whole and nothing
                ' is set.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If
                eigenerTyp = CType(reader.LocalName, String)
                reader.ReadStartElement(eigenerTyp)
                ' Each branch must move the reader forward or the loop never ends. The base and
                ' article ReadXml calls and Skip consume their child, and Read steps over text and
                ' whitespace.
                Do While Not ((CType(reader.LocalName, String) = eigenerTyp) And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        elementname = CType(reader.LocalName, String)
                        Select Case elementname
                            Case My.Resources.Bezeichnungen.Freischalter
                                MyBase.ReadXml(reader)
                            Case Global.PVscout.Artikel.Freischalter.XMLTag
                                m_Freischalter = New Global.PVscout.Artikel.Freischalter
                                m_Freischalter.ReadXml(reader)
                            Case Else
                                reader.Skip()
                        End Select
                    Else
                        ' If the stream ends before the closing tag, the method returns without
                        ' calling ReadEndElement.
                        If Not reader.Read Then
                            Return
                        End If
                    End If
                Loop
                reader.ReadEndElement()
            Catch ex As Exception
                ' The error is printed to the console and then rethrown, so callers still see the
                ' failure.
                Dim fehlermeldung As String = "Error: (" & ex.Message & "); exit Read()" & ex.StackTrace
                System.Console.WriteLine(fehlermeldung)
                Throw
            End Try
        End Sub


        ''' <summary>
        ''' Two Nothing arguments are equal. If both articles are Nothing, the result is True
        ''' without comparing Anzahl. Otherwise both the articles and Anzahl must match.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal p_objA As Freischalter, ByVal p_objB As Freischalter) As Boolean
            If (p_objA Is Nothing) And Not (p_objB Is Nothing) Then Return False
            If Not (p_objA Is Nothing) And (p_objB Is Nothing) Then Return False
            If (p_objA Is Nothing) And (p_objB Is Nothing) Then Return True

            If (p_objA.Freischalter Is Nothing) And Not (p_objB.Freischalter Is Nothing) Then Return False
            If Not (p_objA.Freischalter Is Nothing) And (p_objB.Freischalter Is Nothing) Then Return False
            If (p_objA.Freischalter Is Nothing) And (p_objB.Freischalter Is Nothing) Then Return True

            If Not Global.PVscout.Artikel.Freischalter.Equals(p_objA.Freischalter, p_objB.Freischalter) Then Return False
            If p_objA.Anzahl <> p_objB.Anzahl Then Return False

            Return True
        End Function

        Public Shadows Function Copy() As Freischalter
            Try
                If Me Is Nothing Then Return Nothing
                Return New Freischalter(CType(Me.Freischalter, Global.PVscout.Artikel.Freischalter), Me.Anzahl)
            Catch ex As Exception
                Console.WriteLine(My.Resources.Environment.ExMerkeTechnischeEinzelheiten & ex.Message & "); exit Read()" & ex.StackTrace)
                Return Nothing
            End Try
        End Function

        Public Property Freischalter() As Global.PVscout.Artikel.Freischalter
            Get
                Return m_Freischalter
            End Get
            Set(ByVal value As Global.PVscout.Artikel.Freischalter)
                m_Freischalter = value
            End Set
        End Property

        ''' <summary>
        ''' Only Anzahl and the article are transferred to the new object.
        ''' </summary>
        Public Function KonvertiereZuFSS() As Galnelio.Auslegung.Stufe.Freischalter
            Dim ergebnisFSS As New Galnelio.Auslegung.Stufe.Freischalter
            ergebnisFSS.Anzahl = Me.Anzahl
            ergebnisFSS.Freischalter = Me.Freischalter
            Return ergebnisFSS
        End Function
    End Class
End Namespace
