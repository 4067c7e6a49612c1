' Round-trips a location's yield raw data through XML: the test fills every field and twelve
' monthly values, writes them with WriteXml into a string, checks the element name and the two
' March attributes, then reads the string back with ReadXml and compares a sample of fields and
' months.
Imports System.IO
Imports System.Xml
Imports ALVAVEL.Ertrag
Imports Xunit

Public Class RohdatenTest

    ''' <summary>
    ''' Die Ertragsrohdaten eines Standorts schreiben sich als Attribute eines Elements und lesen sich
    ''' daraus zurück; die Monatswerte stehen unter dem deutschen Monatsnamen ohne Umlaut (März: Maerz).
    ''' </summary>
    <Fact>
    Public Sub Rohdaten_SchreibenUndLesen()
        Dim daten As New Rohdaten()
        daten.Id = "DE-Musterstadt"
        daten.Breitengrad = 48.5
        daten.Laengengrad = 9.25
        daten.HNN = 320
        daten.Temperaturzone = "2"
        daten.Truebungszone = "3"
        daten.Zeitzone = "1"
        For monat As Integer = 1 To 12
            ' Month m gets radiation m * 10.5 and temperature m - 2, so December reads back 126
            ' and January -1.
            daten.Einstrahlungen.Add(monat, monat * 10.5)
            daten.Temperaturen.Add(monat, monat - 2.0)
        Next

        Dim text As New StringWriter()
        Using writer As XmlWriter = XmlWriter.Create(text)
            daten.WriteXml(writer)
        End Using

        Dim element As XElement = XElement.Parse(text.ToString())
        Assert.Equal("Rohdaten", element.Name.LocalName)
        ' März ist Monat 3: Einstrahlung 3 * 10,5 = 31,5, Temperatur 3 - 2 = 1.
        Assert.Equal("31.5", element.Attribute("EinstrahlungMaerz").Value)
        ' A whole-number temperature is written without a decimal part.
        Assert.Equal("1", element.Attribute("TemperaturMaerz").Value)

        Dim gelesen As New Rohdaten()
        Using reader As XmlReader = XmlReader.Create(New StringReader(text.ToString()))
            ' Moves the reader onto the root element, so ReadXml starts on Rohdaten and not on a
            ' node before it.
            reader.MoveToContent()
            gelesen.ReadXml(reader)
        End Using
        Assert.Equal("DE-Musterstadt", gelesen.Id)
        Assert.Equal(48.5, gelesen.Breitengrad)
        Assert.Equal(320.0, gelesen.HNN)
        Assert.Equal("3", gelesen.Truebungszone)
        Assert.Equal(12, gelesen.Einstrahlungen.Count)
        Assert.Equal(126.0, gelesen.Einstrahlungen(12))
        Assert.Equal(-1.0, gelesen.Temperaturen(1))
    End Sub

End Class
