Imports Galnelio.Standort
Imports Galnelio.Standort.Typ
Imports Xunit

''' <summary>
''' Die Zonen eines Standorts nach den Regeln seines Landes (Standort.getSchneelastZone_Zone).
''' </summary>
Public Class StandortZonenTest

    Private Shared Function neuerStandort(ByVal p_Land As String, ByVal p_Breite As Single) As Standort
        Dim standort As New Standort(String.Empty)
        standort.IDKontinent = "EU"
        standort.IDLand = p_Land
        standort.GeoBreite_grad = p_Breite
        Return standort
    End Function

    ''' <summary>
    ''' Derselbe Schlüssel (Breite bis 0,75 gibt Zone 1) ist in Deutschland Zone 1 und in
    ''' Österreich Zone IIa; der Schlüssel 4 (über 1,25) kennt Deutschland nicht, Österreich gibt
    ''' Zone IV.
    ''' </summary>
    <Fact>
    Public Sub Schneelastzone_DeutschlandUndOesterreich()
        Assert.Same(Schneelastzone.SLZ_DE_1, neuerStandort("DE000", 0.5F).getSchneelastZone_Zone())
        Assert.Same(Schneelastzone.SLZ_AT_2A, neuerStandort("AT000", 0.5F).getSchneelastZone_Zone())

        Assert.Same(Schneelastzone.SLZ_DE_UNBEKANNT, neuerStandort("DE000", 1.4F).getSchneelastZone_Zone())
        Assert.Same(Schneelastzone.SLZ_AT_4, neuerStandort("AT000", 1.4F).getSchneelastZone_Zone())
    End Sub

    ''' <summary>
    ''' Ein Land ohne eigene Regeln bekommt keine der Zonen der Länder, sondern eine leere Zone
    ''' mit Wert -1.
    ''' </summary>
    <Fact>
    Public Sub Schneelastzone_LandOhneRegeln()
        Dim zone As Schneelastzone = neuerStandort("DK000", 0.5F).getSchneelastZone_Zone()
        Assert.Equal(-1, zone.getValue())
        Assert.Equal(String.Empty, zone.getTextKey())
    End Sub

    ''' <summary>
    ''' Der Standort, wie das Projekt ihn schreibt und liest (Element "Standort" mit den Zonen als
    ''' Attributen und dem Lieferanten als Kind): Zonen, Typ und Lieferant kommen zurück.
    ''' </summary>
    <Fact>
    Public Sub Standort_ImProjektGespeichertUndGelesen()
        Dim xml As String = "<Standort IDOrt=""EUDE0000000000"" Typ=""Stadt"" Schneelastzone=""2"" Windlastzone=""3"" IDKomplett=""Freiburg"">" &
                            "<Lieferant><textKey>Lieferant.DWD</textKey><Key>DWD</Key></Lieferant></Standort>"
        Dim gelesen As New Standort(String.Empty)
        Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(xml))
            reader.MoveToContent()
            gelesen.ReadXml(reader)
        End Using

        Assert.Equal("2", gelesen.Regelschneelast_Zone)
        Assert.Equal("3", gelesen.Windlast_Zone)
        Assert.Equal("Stadt", gelesen.Type)
        Assert.Equal("DWD", gelesen.Lieferant.getKey())

        Dim text As New System.Text.StringBuilder()
        Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(text, New System.Xml.XmlWriterSettings With {.OmitXmlDeclaration = True})
            writer.WriteStartElement("Standort")
            gelesen.WriteXml(writer)
            writer.WriteEndElement()
        End Using
        Dim wieder As New Standort(String.Empty)
        Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(text.ToString()))
            reader.MoveToContent()
            wieder.ReadXml(reader)
        End Using
        Assert.Equal("2", wieder.Regelschneelast_Zone)
        Assert.Equal("3", wieder.Windlast_Zone)
        Assert.Equal("Freiburg", wieder.IDKomplett)
        Assert.Equal("DWD", wieder.Lieferant.getKey())
    End Sub

End Class
