Imports System.Drawing
Imports System.IO
Imports System.Xml
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

Public Class DatenXmlTest

    Private Shared Function Speichern(p_Name As String, p_Item As Item) As String
        Dim text As New StringWriter()
        Using writer As XmlWriter = XmlWriter.Create(text)
            writer.WriteStartElement(p_Name)
            p_Item.WriteXml(writer)
            writer.WriteEndElement()
        End Using
        Return text.ToString()
    End Function

    Private Shared Sub Lesen(p_Xml As String, p_Item As Item)
        Using reader As XmlReader = XmlReader.Create(New StringReader(p_Xml))
            reader.MoveToContent()
            p_Item.ReadXml(reader)
        End Using
    End Sub

    ' A cable laid by hand with three waypoints and a length, saved and read back, equals the
    ' original: form and kind by enum name, points through the point list, ID and name as Item.
    <Fact>
    Public Sub Kabel_SpeichernUndLesen()
        Dim kabel As New Kabel(enumFormDesKabels.BogenNachOben, enumAnlegeArtDesKabels.Benutzerdefiniert,
                               New List(Of PointF) From {New PointF(10, 20), New PointF(10.5F, 80), New PointF(60, 80)}, 123.5)
        kabel.ID = 7
        kabel.Name = "Strang 1"

        Dim gelesen As New Kabel(enumFormDesKabels.keine, enumAnlegeArtDesKabels.Automatisch, Nothing, 0)
        Lesen(Speichern("Kabel", kabel), gelesen)

        Assert.True(Kabel.Equals(kabel, gelesen))
        Assert.Equal(3, gelesen.listeVerlaufKabel_mm.Count)
        Assert.Equal(New PointF(10.5F, 80), gelesen.listeVerlaufKabel_mm(1))
    End Sub

    ' A rail at (120.5, 40) cm, saved and read back, keeps its position and equals the original.
    <Fact>
    Public Sub Schiene_SpeichernUndLesen_BehaeltPosition()
        Dim schiene As New Rail(New Item(), New PointF(120.5F, 40), 2, -1, New SizeF(300, 4), New List(Of Integer) From {1}, enumArtDerSchiene.Standard)

        Dim gelesen As New Rail()
        Lesen(Speichern("Rail", schiene), gelesen)

        Assert.Equal(New PointF(120.5F, 40), gelesen.PositionInCM)
        Assert.True(Rail.Equals(schiene, gelesen))
    End Sub

    ' An element of another version that holds elements itself is skipped whole, and the cable's
    ' fields after it are still read.
    <Fact>
    Public Sub Kabel_UnbekanntesElementMitInhalt_Uebersprungen()
        Dim kabel As New Kabel(enumFormDesKabels.BogenNachOben, enumAnlegeArtDesKabels.Benutzerdefiniert,
                               New List(Of PointF) From {New PointF(10, 20), New PointF(60, 80)}, 123.5)
        Dim xml As String = Speichern("Kabel", kabel).Replace("<Kabel>", "<Kabel><Neu><Point Count=""1""><Item x=""1"" y=""2"" /></Point></Neu>")

        Dim gelesen As New Kabel(enumFormDesKabels.keine, enumAnlegeArtDesKabels.Automatisch, Nothing, 0)
        Lesen(xml, gelesen)

        Assert.True(Kabel.Equals(kabel, gelesen))
    End Sub

    ' A roof corner keeps its ID and its direct position: the position is written under its own
    ' names, so reading it back does not overwrite the ID.
    <Fact>
    Public Sub Dachpunkt_SpeichernUndLesen()
        Dim punkt As New RoofPoint(3, "", New PointF(4500, 2750))

        Dim gelesen As New RoofPoint()
        Lesen(Speichern("RoofPoint", punkt), gelesen)

        Assert.Equal(3, gelesen.ID)
        Assert.Equal(New PointF(4500, 2750), gelesen.DirektePosition_mm)
        Assert.True(RoofPoint.Equals(punkt, gelesen))
    End Sub
End Class
