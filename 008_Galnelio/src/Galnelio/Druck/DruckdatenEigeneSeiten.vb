' Holds the content of a project's own pages: a free text, a logo path and a list of images whose
' caption sits at the same index in a parallel list. WriteXml writes Freitext and LogoPfad, then
' one Bild element per image with the caption as Text attribute and the image as text made by the
' XML helper. ReadXml rebuilds the lists from those elements. The wrapping element is written and
' read by the XML serializer around these calls.
Imports System.Xml

Namespace Galnelio.Druck

    ''' <summary>
    ''' Druckdaten der eigenen Seiten eines Projekts (und der Speicherdiagramme): ein Freitext und
    ''' Bilder mit je einem Bildtext am gleichen Index.
    ''' </summary>
    Public Class DruckdatenEigeneSeiten
        Implements Serialization.IXmlSerializable

        Public Property Freitext As String = String.Empty
        Public Property Bilderliste As List(Of Image) = New List(Of Image)
        Public Property Bildertextliste As List(Of String) = New List(Of String)
        Public Property LogoPfad As String = String.Empty

        Public Function GetSchema() As Schema.XmlSchema Implements Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements Serialization.IXmlSerializable.ReadXml
            ' Resetting first keeps a reused instance from adding to its old images. LogoPfad is
            ' not reset, so it keeps its value when its element is absent.
            Freitext = String.Empty
            Bilderliste = New List(Of Image)
            Bildertextliste = New List(Of String)
            ' An empty container is stepped over, leaving empty text and empty lists.
            If p_reader.IsEmptyElement Then
                p_reader.Read()
                Return
            End If
            Dim name As String = p_reader.LocalName
            p_reader.ReadStartElement()
            Do Until p_reader.NodeType = XmlNodeType.EndElement AndAlso p_reader.LocalName = name
                If p_reader.NodeType = XmlNodeType.Element Then
                    Select Case p_reader.LocalName
                        Case "Freitext"
                            Freitext = p_reader.ReadElementString()
                        Case "LogoPfad"
                            LogoPfad = p_reader.ReadElementString()
                        Case "Bild"
                            ' The attribute must be read before ReadElementString moves past the
                            ' element. A missing attribute becomes an empty caption so both lists
                            ' keep the same length.
                            Bildertextliste.Add(If(p_reader.GetAttribute("Text"), String.Empty))
                            Bilderliste.Add(Galnelio.Helper.XML.XMLStringToImage(p_reader.ReadElementString()))
                        Case Else
                            p_reader.Skip()
                    End Select
                ElseIf Not p_reader.Read() Then
                    Return
                End If
            Loop
            p_reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements Serialization.IXmlSerializable.WriteXml
            ' A Nothing text is written as an empty element, so it reads back as an empty string.
            p_writer.WriteElementString("Freitext", If(Freitext, String.Empty))
            p_writer.WriteElementString("LogoPfad", If(LogoPfad, String.Empty))
            If Bilderliste Is Nothing Then Return
            For i As Integer = 0 To Bilderliste.Count - 1
                p_writer.WriteStartElement("Bild")
                ' Images beyond the end of the caption list get no Text attribute and read back
                ' with an empty caption.
                If Bildertextliste IsNot Nothing AndAlso i < Bildertextliste.Count Then
                    p_writer.WriteAttributeString("Text", If(Bildertextliste(i), String.Empty))
                End If
                p_writer.WriteString(Galnelio.Helper.XML.ImageToXMLString(Bilderliste(i)))
                p_writer.WriteEndElement()
            Next
        End Sub

    End Class

End Namespace
