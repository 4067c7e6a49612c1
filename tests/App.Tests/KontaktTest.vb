' Round-trips customer data, project data and a contact record through XmlSerializer entirely in
' memory: each test fills an object, serializes it into a StringWriter, deserializes the resulting
' text from a StringReader and compares the fields. Nothing is written to disk and no shared state
' is touched, so the three tests are independent of each other and of the order they run in.
Imports System.IO
Imports System.Xml.Serialization
Imports Galnelio.Kontakt
Imports Xunit

''' <summary>
''' Kunden- und Projektdaten, wie das Projekt sie speichert (XML über IXmlSerializable), und
''' wieder gelesen.
''' </summary>
Public Class KontaktTest

    <Fact>
    Public Sub Kunde_GespeichertUndGelesen()
        ' Every text field except Telefon is set, so the last assertion can check what an unset
        ' field reads back as.
        Dim kunde As New Kundendaten()
        kunde.Anrede = "Frau"
        kunde.VorName = "Anna"
        kunde.Name = "Berger"
        kunde.Strasse = "Lindenweg 3"
        kunde.Postleitzahl = "79098"
        kunde.Ort = "Freiburg"
        kunde.Kundennummer = "K-1042"
        kunde.UStID = "DE123456789"

        ' The serializer is built for the concrete type; Deserialize returns Object, hence the
        ' DirectCast on the read-back line.
        Dim serializer As New XmlSerializer(GetType(Kundendaten))
        Dim text As New StringWriter()
        serializer.Serialize(text, kunde)
        Dim gelesen As Kundendaten = DirectCast(serializer.Deserialize(New StringReader(text.ToString())), Kundendaten)

        Assert.Equal("Berger", gelesen.Name)
        Assert.Equal("Anna", gelesen.VorName)
        Assert.Equal("Lindenweg 3", gelesen.Strasse)
        Assert.Equal("79098", gelesen.Postleitzahl)
        Assert.Equal("Freiburg", gelesen.Ort)
        Assert.Equal("K-1042", gelesen.Kundennummer)
        Assert.Equal("DE123456789", gelesen.UStID)
        ' Ein nicht gesetztes Feld kommt als leerer Text zurück.
        Assert.Equal(String.Empty, gelesen.Telefon)
    End Sub

    <Fact>
    Public Sub Projektdaten_GespeichertUndGelesen()
        Dim projekt As New Projektdaten()
        projekt.Name = "Berger"
        projekt.Projektname = "Dach Lindenweg"
        projekt.Projektnummer = "P-2026-17"
        projekt.Flurnummer = "412/3"
        projekt.EntfernungZumElekrischenStandort = 35
        projekt.Zuschlag = 2.5
        projekt.BlitzschutzVorhanden = True
        ' Created with DateTimeKind.Utc; the comparison at the end converts the read value with
        ' ToUniversalTime, so it holds whether the date comes back as UTC or as local time.
        projekt.DatumErstellung = New DateTime(2026, 3, 1, 8, 30, 0, DateTimeKind.Utc)

        Dim serializer As New XmlSerializer(GetType(Projektdaten))
        Dim text As New StringWriter()
        serializer.Serialize(text, projekt)
        Dim gelesen As Projektdaten = DirectCast(serializer.Deserialize(New StringReader(text.ToString())), Projektdaten)

        Assert.Equal("Berger", gelesen.Name)
        Assert.Equal("Dach Lindenweg", gelesen.Projektname)
        Assert.Equal("P-2026-17", gelesen.Projektnummer)
        Assert.Equal("412/3", gelesen.Flurnummer)
        Assert.Equal(35, gelesen.EntfernungZumElekrischenStandort)
        ' 2.5 is exact in binary floating point, so an equality check without tolerance is sound
        ' here.
        Assert.Equal(2.5, gelesen.Zuschlag)
        Assert.True(gelesen.BlitzschutzVorhanden)
        Assert.Equal(projekt.DatumErstellung, gelesen.DatumErstellung.ToUniversalTime())
    End Sub

    <Fact>
    Public Sub Kontakt_GespeichertUndGelesen()
        Dim kontakt As New Kontakt()
        kontakt.Name = "Berger"
        kontakt.Ort = "Freiburg"

        Dim serializer As New XmlSerializer(GetType(Kontakt))
        Dim text As New StringWriter()
        serializer.Serialize(text, kontakt)
        Dim gelesen As Kontakt = DirectCast(serializer.Deserialize(New StringReader(text.ToString())), Kontakt)

        Assert.Equal("Berger", gelesen.Name)
        Assert.Equal("Freiburg", gelesen.Ort)
    End Sub

End Class
