' Holds an expansion joint of the mounting frame for X and Y: whether each direction is active,
' its width and the distance after which it begins, all in mm. It writes one child element per
' value, and ReadXml reads back the names WriteXml uses.
Imports System.Xml

Namespace Data

    ''' <summary>
    ''' Dehnungsfuge des Gestells: in X- und/oder Y-Richtung, mit Breite und Abstand, nach dem sie beginnt.
    ''' </summary>
    Public Class Dehnungsfuge
        Implements System.Xml.Serialization.IXmlSerializable

        Public Property istXAktiv As Boolean
        Public Property istYAktiv As Boolean
        Public Property xBreite_mm As Decimal
        Public Property yBreite_mm As Decimal
        Public Property XAbstandBeginnNach_mm As Decimal
        Public Property YAbstandBeginnNach_mm As Decimal

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' An empty element has no children and no end tag, so it is consumed whole, and every
            ' property keeps False or 0.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim nodeName As String = reader.LocalName
            reader.ReadStartElement(nodeName)
            ' Children may come in any order. The loop runs until the end tag of the element it
            ' began in, and each case reads its child through that child's end tag.
            Do Until reader.LocalName = nodeName And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType <> XmlNodeType.Element Then
                    ' Text, whitespace and comments are stepped over. At the end of input the
                    ' method returns without reading the end tag.
                    If Not reader.Read() Then Return
                    Continue Do
                End If
                Select Case reader.LocalName
                    Case "istXAktiv" : istXAktiv = XmlConvert.ToBoolean(reader.ReadElementString())
                    Case "istYAktiv" : istYAktiv = XmlConvert.ToBoolean(reader.ReadElementString())
                    Case "xBreite_mm" : xBreite_mm = XmlConvert.ToDecimal(reader.ReadElementString())
                    Case "yBreite_mm" : yBreite_mm = XmlConvert.ToDecimal(reader.ReadElementString())
                    Case "XAbstandBeginnNach_mm" : XAbstandBeginnNach_mm = XmlConvert.ToDecimal(reader.ReadElementString())
                    Case "YAbstandBeginnNach_mm" : YAbstandBeginnNach_mm = XmlConvert.ToDecimal(reader.ReadElementString())
                    ' Unknown children are skipped whole, so a file with extra elements still
                    ' reads.
                    Case Else : reader.Skip()
                End Select
            Loop
            reader.ReadEndElement()
        End Sub

        ''' <summary>
        ''' Writes only the child elements. The caller writes the enclosing start and end tags,
        ''' which ReadXml expects around them.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("istXAktiv", XmlConvert.ToString(istXAktiv))
            writer.WriteElementString("istYAktiv", XmlConvert.ToString(istYAktiv))
            writer.WriteElementString("xBreite_mm", XmlConvert.ToString(xBreite_mm))
            writer.WriteElementString("yBreite_mm", XmlConvert.ToString(yBreite_mm))
            writer.WriteElementString("XAbstandBeginnNach_mm", XmlConvert.ToString(XAbstandBeginnNach_mm))
            writer.WriteElementString("YAbstandBeginnNach_mm", XmlConvert.ToString(YAbstandBeginnNach_mm))
        End Sub

    End Class

End Namespace
