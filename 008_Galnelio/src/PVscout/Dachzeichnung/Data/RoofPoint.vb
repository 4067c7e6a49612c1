' Reads a roof point's XML and converts the point into a Galnelio.Dachzeichnung.Data.RoofPoint for
' the roof drawing. ReadXml keeps only the child element whose name equals the ID resource string,
' hands it to the base Item reader and skips all other children. WriteXml writes nothing, so
' serialised output holds no point data. The conversion copies ID, Name and the corner points into
' a new object, then adjusts (0,0) origins in the copy.
Namespace PVscout.Dachzeichnung.Data
Public Class RoofPoint
    Inherits Item

#Region "IXmlSerializable Members"

    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)
        Try
            Dim w As String
            ' An empty element has no children, so it is consumed whole and no field is set.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            Dim Name As String
            w = reader.LocalName
            reader.ReadStartElement(w)
            ' Runs until the end tag whose local name matches the opening tag, so only this
            ' element's own children are visited.
            Do Until reader.LocalName = w And reader.NodeType = Xml.XmlNodeType.EndElement
                Select Case reader.NodeType
                    Case Xml.XmlNodeType.Element

                        Name = reader.LocalName
                        Select Case Name
                            Case My.Resources.ID
                                MyBase.ReadXml(reader)
                            Case Else
                                reader.ReadElementString()
                        End Select
                    Case Else
                        ' Non-element nodes such as whitespace are stepped over; at end of input
                        ' the sub returns without reading an end tag.
                        If Not reader.Read() Then Exit Sub
                End Select
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            ' Exceptions are only written to the console, not rethrown, so the caller continues
            ' and the reader may be left inside the element.
            Console.WriteLine("Fehler in " & My.Resources.String2 & ex.Message & ". " & ex.StackTrace)
        End Try
    End Sub

    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

    End Sub

#End Region
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Wichtig für die Dachzeichnung die bereits vorhandenen Pfettenpunkte werden für die Eingabe aufbereitet
    ''' </summary>
    Function wandleAltenDachEckpunktInDZDLLDachEckpunkt() As Galnelio.Dachzeichnung.Data.RoofPoint
        'Grund: die Liste die den Roofbeam direkt ergänzt ist immer gefüllt aufgrund als erster Punkt 0,0 berücksichtigt wurde
        Dim Dachstruktur As New Galnelio.Dachzeichnung.Data.RoofPoint

        Dachstruktur.ID = Me.ID
        Dachstruktur.Name = Me.Name
        ' The new object's list may start as Nothing; creating it here lets the copy loop add
        ' points, and a source without points yields an empty list.
        If Dachstruktur.ListeEckpunkteVonLinksUnten_m Is Nothing Then
            Dachstruktur.ListeEckpunkteVonLinksUnten_m = New List(Of PointF)
        End If
        If Me.ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
            For Each Eckpunkt As PointF In Me.ListeEckpunkteVonLinksUnten_m
                Dachstruktur.ListeEckpunkteVonLinksUnten_m.Add(Eckpunkt)
            Next
        End If
        ' With fewer than two points there are no origins to adjust.
        If Dachstruktur.ListeEckpunkteVonLinksUnten_m.Count > 1 Then
            Dim iAnzahlNull As Integer = 0
            For Each Eckpunkt As PointF In Dachstruktur.ListeEckpunkteVonLinksUnten_m
                If Eckpunkt.X = 0 Then
                    If Eckpunkt.Y = 0 Then iAnzahlNull += 1
                End If
            Next
            ' A list made only of origins is reduced to one origin. For example,
            ' [(0,0),(0,0)] becomes [(0,0)].
            If iAnzahlNull >= 2 AndAlso iAnzahlNull = Dachstruktur.ListeEckpunkteVonLinksUnten_m.Count Then
                Dachstruktur.ListeEckpunkteVonLinksUnten_m.Clear()
                Dachstruktur.ListeEckpunkteVonLinksUnten_m.Add(New PointF(0, 0))
            ElseIf iAnzahlNull = 1 Then
                'zum Löschen
                If Dachstruktur.ListeEckpunkteVonLinksUnten_m.Count >= 2 Then
                    ' A single origin among other points is dropped, because Remove deletes the
                    ' first equal PointF; for example [(0,0),(3,2)] becomes [(3,2)]. Two or more
                    ' origins mixed with other points, such as [(0,0),(0,0),(1,1)], match neither
                    ' branch and stay unchanged.
                    Dachstruktur.ListeEckpunkteVonLinksUnten_m.Remove(New PointF(0, 0))
                End If
            End If
        End If

        Return Dachstruktur
    End Function

End Class
End Namespace
