Imports System.Drawing
Imports System.IO
Imports System.Xml
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

Public Class DachzeichnungXmlTest

    Private Shared Function Speichern(p_Zeichnung As Dachzeichnung) As String
        Dim text As New StringWriter()
        Using writer As XmlWriter = XmlWriter.Create(text)
            writer.WriteStartElement("Dachzeichnung")
            p_Zeichnung.WriteXml(writer)
            writer.WriteEndElement()
        End Using
        Return text.ToString()
    End Function

    Private Shared Function Lesen(p_Xml As String) As Dachzeichnung
        Dim gelesen As New Dachzeichnung()
        Using reader As XmlReader = XmlReader.Create(New StringReader(p_Xml))
            reader.MoveToContent()
            gelesen.ReadXml(reader)
        End Using
        Return gelesen
    End Function

    ''' <summary>
    ''' A 10 m x 6 m roof pitched 35° facing south-west, with a module field of 4 x 2 portrait
    ''' modules from 1 m / 1 m.
    ''' </summary>
    Private Shared Function Dach() As Dachzeichnung
        Dim zeichnung As New Dachzeichnung()
        zeichnung.ID = 12
        zeichnung.Name = "Hauptdach"
        zeichnung.DachNeigung_grad = 35
        zeichnung.Ausrichtung_grad = 225
        zeichnung.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(1, "", New PointF(0, 0)), New RoofPoint(2, "", New PointF(10000, 0)),
            New RoofPoint(3, "", New PointF(10000, 6000)), New RoofPoint(4, "", New PointF(0, 6000))}
        Dim feld As New Modulfield()
        feld.ID = 1
        feld.Name = "Feld 1"
        feld.PVModuleNebeneinander = 4
        feld.PVModuleUebereinander = 2
        feld.PositionHorizontal_m = 1
        feld.PositionVertikal_m = 1
        feld.IstHochformat = True
        zeichnung.ListeModulfelder = New List(Of Modulfield) From {feld}
        Return zeichnung
    End Function

    ' The roof and its module field, saved and read back through the drawing's own XML, equal the
    ' original (Dachzeichnung.Equals compares outline, pitch, orientation and the field lists).
    <Fact>
    Public Sub Dachzeichnung_MitModulfeld_SpeichernUndLesen()
        Dim zeichnung As Dachzeichnung = Dach()

        Dim gelesen As Dachzeichnung = Lesen(Speichern(zeichnung))

        Assert.Equal(35, gelesen.DachNeigung_grad)
        Assert.Equal(225, gelesen.Ausrichtung_grad)
        Assert.Equal(4, gelesen.ListeDachEckpunkte.Count)
        Assert.Equal(New PointF(10000, 6000), gelesen.ListeDachEckpunkte(2).DirektePosition_mm)
        Assert.Equal(1, gelesen.ListeModulfelder.Count)
        Assert.Equal(4, gelesen.ListeModulfelder(0).PVModuleNebeneinander)
        Assert.True(Dachzeichnung.Equals(zeichnung, gelesen))
    End Sub

    ' A copy goes through the same XML, so it equals the original but shares no list with it.
    <Fact>
    Public Sub Dachzeichnung_Kopie_GleichAberEigeneListen()
        Dim zeichnung As Dachzeichnung = Dach()

        Dim kopie As Dachzeichnung = zeichnung.Copy()

        Assert.True(Dachzeichnung.Equals(zeichnung, kopie))
        Assert.NotSame(zeichnung.ListeModulfelder, kopie.ListeModulfelder)
    End Sub

    ' The 10 m x 6 m roof measured from its corners: extent 10000 x 6000 mm, area 10 * 6 = 60 m²;
    ' the default margins of 0.15 m take 10 * 0.15 * 2 + 6 * 0.15 * 2 = 4.8 m² (corners counted
    ' twice); without obstacles 60 - 4.8 = 55.2 m² can be covered.
    <Fact>
    Public Sub Dachzeichnung_FlaechenAusEckpunkten()
        Dim zeichnung As Dachzeichnung = Dach()

        Assert.Equal(New SizeF(10000, 6000), zeichnung.getDachabmessungen_mm())
        Assert.Equal(60D, zeichnung.getFlacheDach_qm(), 3)
        Assert.Equal(4.8D, zeichnung.getFlacheRandAbstaende_qm(), 3)
        Assert.Equal(55.2D, zeichnung.getFlacheBesetzbar_qm(), 3)
    End Sub

    ' A connection box keeps its pole cables, position and size through the drawing's XML (the
    ' loader lays the box out again from Location_m and Size).
    <Fact>
    Public Sub Anschlussdose_SpeichernUndLesen()
        Dim dose As New AnschlussDosePVModul()
        dose.ID = 5
        dose.PlusPolIDKabel = 4
        dose.MinusPolIDKabel = 7
        dose.Location_m = New PointF(2.5F, 1.2F)
        dose.Size = New SizeF(120, 80)

        Dim text As New StringWriter()
        Using writer As XmlWriter = XmlWriter.Create(text)
            writer.WriteStartElement("AnschlussDosePVModul")
            dose.WriteXml(writer)
            writer.WriteEndElement()
        End Using
        Dim gelesen As New AnschlussDosePVModul()
        Using reader As XmlReader = XmlReader.Create(New StringReader(text.ToString()))
            reader.MoveToContent()
            gelesen.ReadXml(reader)
        End Using

        Assert.Equal(5, gelesen.ID)
        Assert.Equal(4, gelesen.PlusPolIDKabel)
        Assert.Equal(7, gelesen.MinusPolIDKabel)
        Assert.Equal(New PointF(2.5F, 1.2F), gelesen.Location_m)
        Assert.Equal(New SizeF(120, 80), gelesen.Size)
    End Sub

    ' A chimney 1 m x 1 m, 1.5 m high, at 2 m / 1 m on the roof is saved with the drawing under its
    ' own type and read back as the same kind of obstacle with the same corners and height.
    <Fact>
    Public Sub Dachzeichnung_MitKamin_SpeichernUndLesen()
        Dim zeichnung As Dachzeichnung = Dach()
        Dim kamin As New KaminEckig(7, "Kamin", Nothing, False, 2D, 1D, 1D, 1D, 1.5D, 180D, False)
        zeichnung.ListeDachobjekte = New List(Of Dachobjekt) From {kamin}

        Dim gelesen As Dachzeichnung = Lesen(Speichern(zeichnung))

        Assert.Equal(1, gelesen.ListeDachobjekte.Count)
        Dim gelesenerKamin As KaminEckig = Assert.IsType(Of KaminEckig)(gelesen.ListeDachobjekte(0))
        Assert.Equal(1.5D, gelesenerKamin.h_Hoehe_m)
        Assert.Equal(kamin.ListeEckpunkteVonLinksUnten_m, gelesenerKamin.ListeEckpunkteVonLinksUnten_m)
    End Sub

    ' A module element whose type cannot be resolved and a generator entry without a type are
    ' dropped whole on reading: the drawing keeps its name and reads what follows them.
    <Fact>
    Public Sub Dachzeichnung_UnbekannteTypen_WerdenUebersprungen()
        Dim xml As String = Speichern(Dach())
        xml = xml.Insert(xml.IndexOf("<Dachzeichnung>") + "<Dachzeichnung>".Length,
                         "<ListePvGeneratoreinheiten><Generatoren><ID>1</ID></Generatoren></ListePvGeneratoreinheiten>")
        xml = xml.Insert(xml.LastIndexOf("</Dachzeichnung>"), "<PVModul Type=""Unbekannt.Modul""><Name>Modul</Name></PVModul>")

        Dim gelesen As Dachzeichnung = Lesen(xml)

        Assert.Equal("Hauptdach", gelesen.Name)
        Assert.Equal(35, gelesen.DachNeigung_grad)
    End Sub

End Class
