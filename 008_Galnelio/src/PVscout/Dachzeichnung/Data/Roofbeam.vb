' Reads a roof beam's XML and converts the beam into a
' Galnelio.Dachzeichnung.Data.Dachkonstruktion. ReadXml passes only the child element named by the
' ID resource to the base Item reader and skips all other children. WriteXml writes nothing.
Namespace PVscout.Dachzeichnung.Data
Public Class Roofbeam
    Inherits Item

#Region "IXmlSerializable Members"

    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)
        Try
            Dim w As String
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            Dim Name As String
            w = reader.LocalName
            reader.ReadStartElement(w)
            ' Ends at the end tag matching the opening tag's local name; if input runs out first,
            ' the sub returns without reading an end tag.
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
                        If Not reader.Read() Then Exit Sub
                End Select
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            ' Errors are only printed to the console, so a failed read leaves the object partly
            ' filled and the reader position undefined.
            Console.WriteLine("Fehler in " & My.Resources.String2 & ex.Message & ". " & ex.StackTrace)
        End Try
    End Sub

    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

    End Sub

#End Region
    Public Sub New()
        MyBase.New()
    End Sub

    Function wandleAltePfettenInDZDLLDachkonstruktion() As Galnelio.Dachzeichnung.Data.Dachkonstruktion
        Dim Dachstruktur As New Galnelio.Dachzeichnung.Data.Dachkonstruktion
        Dachstruktur.ID = Me.ID
        Dachstruktur.Name = Me.Name
        ' Creates the target list when the new object leaves it Nothing, so a beam without points
        ' gives an empty list.
        If Dachstruktur.ListeEckpunkteVonLinksUnten_m Is Nothing Then Dachstruktur.ListeEckpunkteVonLinksUnten_m = New List(Of PointF)
        If Me.ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
            ' Points are copied in their original order, origins included; unlike the roof point
            ' conversion, no (0,0) points are removed.
            For Each Eckpunkt As PointF In Me.ListeEckpunkteVonLinksUnten_m
                Dachstruktur.ListeEckpunkteVonLinksUnten_m.Add(Eckpunkt)
            Next
        End If
        ' Every converted beam gets the construction type PFETTENDACH, whatever it held before.
        Dachstruktur.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
        Return Dachstruktur
    End Function
End Class
End Namespace
