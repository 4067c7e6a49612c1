' Reads and writes a set of 3D points as XML: a Point element with a Count attribute and one Item
' child per point carrying x, y and z attributes. The writer emits only the Point element, so the
' caller writes the enclosing element. The reader is called on that enclosing element and consumes
' it through its end tag. A Nothing array writes nothing and an empty one writes Count 0, and the
' reader returns Nothing for both.
Imports Galnelio.Dachzeichnung
Imports System.Xml
Imports Galnelio.Helper.XML
Imports Galnelio.Verschattung

Namespace Global.Galnelio.Zeichnung.Helper
Module XML

    ''' <summary>
    ''' Children other than Point are skipped. Each Point child with Count above 0 starts a new
    ''' list, so with several such children only the last is returned.
    ''' </summary>
    Public Function XMLtoPoint3DArray(ByVal p_reader As Object) As List(Of Point3D)

        Dim l_data As List(Of Point3D) = Nothing

        If Not DirectCast(p_reader, XmlReader).IsEmptyElement Then

            Dim l_element As String = DirectCast(p_reader, XmlReader).LocalName
            DirectCast(p_reader, XmlReader).ReadStartElement(l_element)

            Do Until DirectCast(p_reader, XmlReader).LocalName = l_element And DirectCast(p_reader, XmlReader).NodeType = XmlNodeType.EndElement
                If DirectCast(p_reader, XmlReader).NodeType = XmlNodeType.Element Then
                    Dim l_str_ParameterName As String = DirectCast(p_reader, XmlReader).LocalName

                    Select Case l_str_ParameterName
                        Case "Point"
                            ' A missing Count attribute converts to 0. Count only decides whether
                            ' items are read; the list grows by the Item children actually
                            ' present.
                            If CInt(DirectCast(p_reader, XmlReader).GetAttribute("Count")) > 0 Then
                                Dim l_name As String = DirectCast(p_reader, XmlReader).LocalName
                                DirectCast(p_reader, XmlReader).ReadStartElement(l_name)

                                l_data = New List(Of Point3D)

                                Do Until DirectCast(p_reader, XmlReader).LocalName = l_name And DirectCast(p_reader, XmlReader).NodeType = XmlNodeType.EndElement
                                    If DirectCast(p_reader, XmlReader).NodeType = XmlNodeType.Element Then
                                        Dim l_strItemName As String = DirectCast(p_reader, XmlReader).LocalName

                                        If l_strItemName = "Item" Then
                                            Dim l_point As New Point3D()
                                            ' Attributes must be read while the reader sits on the
                                            ' Item start tag, because ReadElementString moves past
                                            ' the element.
                                            l_point.X = XMLStringToSingle(DirectCast(p_reader, XmlReader).GetAttribute("x"), 0.0F)
                                            l_point.Y = XMLStringToSingle(DirectCast(p_reader, XmlReader).GetAttribute("y"), 0.0F)
                                            l_point.Z = XMLStringToSingle(DirectCast(p_reader, XmlReader).GetAttribute("z"), 0.0F)

                                            DirectCast(p_reader, XmlReader).ReadElementString()
                                            l_data.Add(l_point)
                                        Else
                                            DirectCast(p_reader, XmlReader).ReadElementString()
                                        End If

                                    Else
                                        ' Non-element nodes such as whitespace are stepped over;
                                        ' if the input ends, the points gathered so far are
                                        ' returned without reading the end tags.
                                        If Not DirectCast(p_reader, XmlReader).Read Then
                                            Return l_data
                                        End If
                                    End If
                                Loop
                                DirectCast(p_reader, XmlReader).ReadEndElement()
                            Else
                                DirectCast(p_reader, XmlReader).ReadElementString()
                            End If

                        Case Else
                            DirectCast(p_reader, XmlReader).ReadElementString()
                    End Select

                Else
                    If Not DirectCast(p_reader, XmlReader).Read Then
                        Return l_data
                    End If

                End If

            Loop

            DirectCast(p_reader, XmlReader).ReadEndElement()

        Else
            DirectCast(p_reader, XmlReader).ReadElementString()
        End If

        Return l_data

    End Function

    Public Sub addPoint3DArrayToXML(ByVal p_writer As Object, ByVal p_arrPoint3D As Object)

        If p_arrPoint3D IsNot Nothing Then

            DirectCast(p_writer, XmlWriter).WriteStartElement("Point")
            ' Count is the array length, so it equals the number of Item children written below.
            DirectCast(p_writer, XmlWriter).WriteAttributeString("Count", CStr(DirectCast(p_arrPoint3D, Array).GetLength(0)))

            ' p_arrPoint3D must be a Point3D array; the Array cast above and this conversion both
            ' require it, so the List returned by the reader cannot be passed back directly.
            For Each l_point3D As Point3D In CType(p_arrPoint3D, Point3D())
                DirectCast(p_writer, XmlWriter).WriteStartElement("Item")
                ' XmlConvert formats the Single independently of culture, so the written number
                ' does not depend on regional settings.
                DirectCast(p_writer, XmlWriter).WriteAttributeString("x", XmlConvert.ToString(l_point3D.X))
                DirectCast(p_writer, XmlWriter).WriteAttributeString("y", XmlConvert.ToString(l_point3D.Y))
                DirectCast(p_writer, XmlWriter).WriteAttributeString("z", XmlConvert.ToString(l_point3D.Z))
                DirectCast(p_writer, XmlWriter).WriteEndElement()
            Next

            DirectCast(p_writer, XmlWriter).WriteEndElement()
        End If

    End Sub


End Module

End Namespace
