' Checks that a Gartedor.Projekt survives an XmlSerializer round trip through an in-memory string.
' The test fills in a name, an ID and two named point groups, then serializes and deserializes the
' project. It serializes the read copy again with the same serializer through SerialisiertAlsText.
' Equal texts show that every value the serializer writes came back, including the point
' coordinates that the direct asserts skip.
Imports System.Drawing
Imports System.IO
Imports System.Xml.Serialization
Imports Xunit

Public Class GartedorProjektTest

    <Fact>
    Public Sub Dachdaten_GeschriebenUndGelesen()
        ' Was WriteXml schreibt (Name, ID, Eckpunktgruppen des Dachs), liest ReadXml zurück.
        Dim l_projekt As New Gartedor.Projekt()
        l_projekt.Name = "Dach Süd"
        l_projekt.ID = 7
        l_projekt.ListeDachEckpunkte.Add(New Gartedor.Projekt.Item("Umriss", New List(Of PointF) From {New PointF(0, 0), New PointF(10.5F, 0), New PointF(10.5F, 6)}))
        l_projekt.ListeDachEckpunkte.Add(New Gartedor.Projekt.Item("Kamin", New List(Of PointF) From {New PointF(2, 2)}))

        Dim l_serializer As New XmlSerializer(GetType(Gartedor.Projekt))
        Dim l_text As New StringWriter()
        l_serializer.Serialize(l_text, l_projekt)
        Dim l_gelesen As Gartedor.Projekt = CType(l_serializer.Deserialize(New StringReader(l_text.ToString())), Gartedor.Projekt)

        Assert.Equal("Dach Süd", l_gelesen.Name)
        Assert.Equal(7, l_gelesen.ID)
        Assert.Equal(2, l_gelesen.ListeDachEckpunkte.Count)
        ' Comparing the whole texts covers the points of both groups, such as 10.5 and 6 in the
        ' outline. A count of 2 alone would not catch those.
        Assert.Equal(l_text.ToString(), SerialisiertAlsText(l_serializer, l_gelesen))
    End Sub

    Private Shared Function SerialisiertAlsText(ByVal p_serializer As XmlSerializer, ByVal p_projekt As Gartedor.Projekt) As String
        Dim l_text As New StringWriter()
        p_serializer.Serialize(l_text, p_projekt)
        Return l_text.ToString()
    End Function

End Class
