' Turns XML text into typed values and back. Numbers are parsed culture-independently with a
' caller-supplied default for anything unparsable, and images travel as Base64 PNG. Point arrays
' and generic lists are written through an XmlWriter and read back through an XmlReader. Each
' reader function starts on or inside an enclosing element the caller wrote around the data and
' consumes that element's end tag, so the caller's reader continues with the next sibling. List
' values pass through the private ValueToString and StringToValue pair, which treats Color
' specially.
Imports System.Globalization
Imports System.Xml

Namespace Galnelio.Helper

    ''' <summary>
    ''' Umwandlungen zwischen XML-Text und Werten. Zahlen werden kulturunabhängig gelesen (wie
    ''' XmlConvert sie schreibt); ein Text, der sich nicht umwandeln lässt, liefert den Vorgabewert.
    ''' </summary>
    Public Module XML

        Public Function XMLStringToDecimal(ByVal p_value As String, ByVal p_default As Decimal) As Decimal
            Dim result As Decimal
            ' NumberStyles.Float accepts surrounding blanks, a sign, a point and an exponent, but
            ' no thousands separator: "1.5e3" gives 1500, while "1,5" or Nothing gives p_default.
            If Decimal.TryParse(p_value, NumberStyles.Float, CultureInfo.InvariantCulture, result) Then Return result
            Return p_default
        End Function

        Public Function XMLStringToDouble(ByVal p_value As String, ByVal p_default As Double) As Double
            Dim result As Double
            If Double.TryParse(p_value, NumberStyles.Float, CultureInfo.InvariantCulture, result) Then Return result
            Return p_default
        End Function

        Public Function XMLStringToSingle(ByVal p_value As String, ByVal p_default As Single) As Single
            Dim result As Single
            If Single.TryParse(p_value, NumberStyles.Float, CultureInfo.InvariantCulture, result) Then Return result
            Return p_default
        End Function

        Public Function XMLStringToInt32(ByVal p_value As String, ByVal p_default As Integer) As Integer
            Dim result As Integer
            ' NumberStyles.Integer rejects any decimal point, so "12.0" falls back to p_default.
            If Integer.TryParse(p_value, NumberStyles.Integer, CultureInfo.InvariantCulture, result) Then Return result
            Return p_default
        End Function

        Public Function XMLStringToBoolean(ByVal p_value As String, ByVal p_default As Boolean) As Boolean
            Dim result As Boolean
            If p_value Is Nothing Then Return p_default
            ' Boolean.TryParse accepts "true" and "false" in any case; the next two lines add the
            ' XML forms "1" and "0".
            If Boolean.TryParse(p_value.Trim(), result) Then Return result
            If p_value.Trim() = "1" Then Return True
            If p_value.Trim() = "0" Then Return False
            Return p_default
        End Function

        ''' <summary>
        ''' Ein Bild als Base64-Text eines PNG; Nothing ergibt einen leeren Text.
        ''' </summary>
        Public Function ImageToXMLString(ByVal p_image As Image) As String
            If p_image Is Nothing Then Return String.Empty
            Using stream As New System.IO.MemoryStream()
                ' The image is always stored as PNG, whatever format it was loaded from.
                p_image.Save(stream, Imaging.ImageFormat.Png)
                Return Convert.ToBase64String(stream.ToArray())
            End Using
        End Function

        ''' <summary>
        ''' Gegenstück zu ImageToXMLString; ein leerer oder ungültiger Text ergibt Nothing.
        ''' </summary>
        Public Function XMLStringToImage(ByVal p_value As String) As Image
            If String.IsNullOrEmpty(p_value) Then Return Nothing
            Try
                ' The stream stays open because Image.FromStream needs it for the lifetime of the
                ' returned image.
                Dim stream As New System.IO.MemoryStream(Convert.FromBase64String(p_value))
                Return Image.FromStream(stream)
            Catch ex As Exception
                ' Invalid Base64 and bytes that form no image both end up here.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Schreibt die Punkte als Element Point mit Attribut Count und je einem Element Item (x, y).
        ''' </summary>
        Public Sub AddPointFArrayToXML(ByVal p_writer As XmlWriter, ByVal p_arrPoints As PointF())
            ' Writing nothing here is what makes XMLtoPointFArray return Nothing. An empty array
            ' instead gives <Point Count="0"/> and reads back as an empty list.
            If p_arrPoints Is Nothing Then Return
            p_writer.WriteStartElement("Point")
            ' The reader counts the Item elements and never reads Count.
            p_writer.WriteAttributeString("Count", XmlConvert.ToString(p_arrPoints.Length))
            For Each l_point As PointF In p_arrPoints
                p_writer.WriteStartElement("Item")
                p_writer.WriteAttributeString("x", XmlConvert.ToString(l_point.X))
                p_writer.WriteAttributeString("y", XmlConvert.ToString(l_point.Y))
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Liest, was AddPointFArrayToXML in ein umschließendes Element geschrieben hat. Der Reader
        ''' steht auf dem umschließenden Element und steht danach hinter ihm. Ohne Element Point
        ''' Nothing, mit Count 0 eine leere Liste.
        ''' </summary>
        Public Function XMLtoPointFArray(ByVal p_reader As XmlReader) As List(Of PointF)
            Dim l_data As List(Of PointF) = Nothing
            ' An empty enclosing element is consumed whole and yields Nothing.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return l_data
            End If
            Dim l_element As String = p_reader.LocalName
            p_reader.ReadStartElement(l_element)
            Do Until p_reader.LocalName = l_element And p_reader.NodeType = XmlNodeType.EndElement
                ' Whitespace, comments and other non-element nodes are stepped over; if the stream
                ' ends first, the points gathered so far are returned.
                If p_reader.NodeType <> XmlNodeType.Element Then
                    If Not p_reader.Read() Then Return l_data
                ElseIf p_reader.LocalName = "Point" AndAlso p_reader.IsEmptyElement Then
                    l_data = New List(Of PointF)
                    p_reader.Skip()
                ElseIf p_reader.LocalName = "Point" Then
                    ' Each Point element starts a fresh list, so when several are present only the
                    ' last one's points remain.
                    l_data = New List(Of PointF)
                    p_reader.ReadStartElement("Point")
                    Do Until p_reader.LocalName = "Point" And p_reader.NodeType = XmlNodeType.EndElement
                        If p_reader.NodeType <> XmlNodeType.Element Then
                            If Not p_reader.Read() Then Return l_data
                        ElseIf p_reader.LocalName = "Item" Then
                            ' A missing or unreadable x or y becomes 0, e.g. <Item x="2.5"/> gives
                            ' (2.5, 0).
                            l_data.Add(New PointF(XMLStringToSingle(p_reader.GetAttribute("x"), 0.0F), XMLStringToSingle(p_reader.GetAttribute("y"), 0.0F)))
                            p_reader.Skip()
                        Else
                            p_reader.Skip()
                        End If
                    Loop
                    p_reader.ReadEndElement()
                Else
                    p_reader.Skip()
                End If
            Loop
            ' Consumes the enclosing end tag so the reader stands after it.
            p_reader.ReadEndElement()
            Return l_data
        End Function

        ''' <summary>
        ''' Schreibt die Werte als Element List mit je einem Element Item (ein Objekt schreibt sein Item selbst).
        ''' </summary>
        Public Sub WriteListToXML(Of T)(ByVal p_writer As XmlWriter, ByVal p_list As IEnumerable(Of T))
            p_writer.WriteStartElement("List")
            For Each l_value As T In p_list
                ' An IXmlSerializable value writes its own content inside the Item element; every
                ' other value becomes the Item's text.
                If TypeOf l_value Is Serialization.IXmlSerializable Then
                    p_writer.WriteStartElement("Item")
                    CType(l_value, Serialization.IXmlSerializable).WriteXml(p_writer)
                    p_writer.WriteEndElement()
                Else
                    p_writer.WriteElementString("Item", ValueToString(l_value))
                End If
            Next
            p_writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Liest die Liste, die WriteListToXML in ein umschließendes Element geschrieben hat. Der
        ''' Reader steht im umschließenden Element (auf List oder dem ersten Item) und steht danach
        ''' hinter dem umschließenden Element.
        ''' </summary>
        Public Function ReadListFromXML(Of T)(ByVal p_reader As XmlReader) As List(Of T)
            Dim l_data As New List(Of T)
            Do
                p_reader.MoveToContent()
                ' The check uses the declared type T, not the runtime type of each item.
                If p_reader.NodeType = XmlNodeType.Element AndAlso p_reader.LocalName = "Item" AndAlso GetType(Serialization.IXmlSerializable).IsAssignableFrom(GetType(T)) Then
                    ' Ein Objekt liest sein Item-Element selbst.
                    Dim l_objekt As T = Activator.CreateInstance(Of T)()
                    ' ReadXml must consume the whole Item element, because this loop does not
                    ' advance past it otherwise.
                    CType(CObj(l_objekt), Serialization.IXmlSerializable).ReadXml(p_reader)
                    l_data.Add(l_objekt)
                ElseIf p_reader.NodeType = XmlNodeType.Element AndAlso p_reader.LocalName = "Item" Then
                    ' ReadElementString returns the text and moves past </Item>.
                    l_data.Add(StringToValue(Of T)(p_reader.ReadElementString()))
                ElseIf p_reader.NodeType = XmlNodeType.Element Then
                    ' A non-Item element is List or the enclosing element. An empty one ends the
                    ' read with the list gathered so far; otherwise the reader steps into it.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                        Exit Do
                    End If
                    p_reader.Read()
                ElseIf p_reader.NodeType = XmlNodeType.EndElement Then
                    ' Ende der Liste, dann Ende des umschließenden Elements
                    p_reader.Read()
                    ' The enclosing end tag is consumed only if it is the next content node, so
                    ' any other content after </List> is left for the caller.
                    If p_reader.MoveToContent() = XmlNodeType.EndElement Then p_reader.Read()
                    Exit Do
                ElseIf Not p_reader.Read() Then
                    Exit Do
                End If
            Loop
            Return l_data
        End Function

        Private Function ValueToString(ByVal p_value As Object) As String
            ' Colors are stored as their ARGB integer, so opaque white becomes "-1".
            If TypeOf p_value Is Color Then Return XmlConvert.ToString(CType(p_value, Color).ToArgb())
            ' The invariant culture writes 1.5 as "1.5" on every system, matching the parsing in
            ' StringToValue.
            Return Convert.ToString(p_value, CultureInfo.InvariantCulture)
        End Function

        Private Function StringToValue(Of T)(ByVal p_value As String) As T
            If GetType(T) Is GetType(Color) Then Return CType(CObj(Color.FromArgb(XmlConvert.ToInt32(p_value))), T)
            ' T must be a type that Convert.ChangeType can produce from a String; other types
            ' throw an InvalidCastException.
            Return CType(Convert.ChangeType(p_value, GetType(T), CultureInfo.InvariantCulture), T)
        End Function

    End Module

End Namespace
