' Reads an old PVscout rafter item from XML and converts it into a Galnelio roof construction.
' ReadXml passes each Item child to the base class and discards all other children.
Imports System.Xml.Serialization
Imports System.Xml

Namespace PVscout.Dachzeichnung.Data
    Public Class Rafter
        Inherits PVscout.Dachzeichnung.Data.Item

        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
            Try
                Dim startElementBezeichnung As String
                Dim aktuellerElementBezeichnung As String

                ' A self-closing element has no children; it is consumed whole so the reader still
                ' ends up past it.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                startElementBezeichnung = reader.LocalName
                reader.ReadStartElement(startElementBezeichnung)

                ' For <Rafter><Item>…</Item><Foo>1</Foo></Rafter>, Item goes to the base reader,
                ' Foo is read and dropped, and the loop stops at </Rafter>.
                While Not (reader.LocalName = startElementBezeichnung And reader.NodeType = XmlNodeType.EndElement)
                    If reader.NodeType = XmlNodeType.Element Then
                        aktuellerElementBezeichnung = reader.LocalName

                        If aktuellerElementBezeichnung = "Item" Then
                            MyBase.ReadXml(reader)
                        Else
                            reader.ReadElementString()
                        End If
                    Else
                        ' Text, whitespace and comments are stepped over; at end of input the
                        ' method returns without reading an end tag.
                        If reader.Read() = False Then
                            Return
                        End If
                    End If
                End While

                ' End-Element (startElementBezeichnung) verspeisen ...
                reader.ReadEndElement()

            Catch ex As Exception
                ' Errors are only written to the console; the caller gets no exception, and the
                ' reader stays wherever parsing stopped.
                Console.WriteLine("PVscout.Dachzeichnung.Data.Rafter.ReadXml: " & ex.Message & " " & ex.StackTrace)
            End Try
        End Sub

        Function wandleAlteSparrenInDZDLLDachkonstruktion() As Galnelio.Dachzeichnung.Data.Dachkonstruktion
            Dim x As New Galnelio.Dachzeichnung.Data.Dachkonstruktion With {.ID = Me.ID, .Name = Me.Name}

            If x.ListeEckpunkteVonLinksUnten_m Is Nothing Then
                x.ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF)
            End If

            If Me.ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
                For Each v As Drawing.PointF In Me.ListeEckpunkteVonLinksUnten_m
                    x.ListeEckpunkteVonLinksUnten_m.Add(v)
                Next
            End If

            ' Every converted rafter item becomes a rafter roof, whatever its other data.
            x.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH

            Return x
        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        End Sub


        Public Sub New()
            MyBase.New()


        End Sub
    End Class

End Namespace
