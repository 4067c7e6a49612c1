' Builds one PV module in memory, writes a one-element list of it to an XML file in a fresh
' temporary folder with XmlSerializer, reads the file back through the generic deserializer, and
' checks each value. The values are set under one set of property names and read under another
' (Leistung comes back as Pmpp_W, Modulhoehe as Laenge_mm). The round trip therefore tests that
' mapping as well as persistence. The folder is deleted in Finally whether or not an assertion
' fails.
Imports System.Collections.Generic
Imports System.IO
Imports Galnelio.Helper.XML
Imports Xunit

Public Class PVModulImportTest

    ''' <summary>
    ''' Der Modulimport (ModPVscout.5) setzt die Werte unter seinen Namen und schreibt die Liste mit
    ''' XML.Serialize in die Moduldatenbank; gelesen kommen dieselben Werte zurück, die Abmessungen
    ''' in m als Länge/Breite in mm (1,65 m = 1650 mm), die Spannungen und Ströme als Uoc/Umpp/Impp/Isc.
    ''' </summary>
    <Fact>
    Public Sub Importiertes_Modul_kommt_aus_der_Datenbank_mit_seinen_Werten_zurueck()
        ' The GUID in the folder name keeps repeated or parallel runs from sharing a file.
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "PVModulImportTest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        Try
            Dim m As New Galnelio.Artikel.PVModul()
            m.Artikelnummer = "PV-1"
            m.Herstellername = "Hersteller A"
            m.ArtikelText = New Galnelio.Datentypen.ArtikelText("Modul 300", "Modul 300", "Modul 300", "Modul 300", "Modul 300", String.Empty)
            m.Anschluss = Galnelio.Typ.Anschluss.MC4
            m.RahmenTyp = Galnelio.Typ.PVModulrahmen.RAHMENLOS
            m.Technologie = Galnelio.Typ.Zellen.CIGS
            m.Modulmaterial = Galnelio.Typ.Zellenmaterial.CIGS
            m.Leistung = 300D
            m.Wirkungsgrad = 0.175D * 100
            m.Spannung = 32.5D
            m.LeerlaufSpannung = 40D
            m.StromImMpp = 9.23D
            m.KurzSchlussStrom = 9.8D
            ' Dimensions are set in metres; 1.65 must come back as 1650 mm and 0.992 as 992 mm.
            m.Modulhoehe = 1.65D
            m.Modulbreite = 0.992D
            m.TemperaturkoeffizientLeistung = -0.4D
            m.TemperaturkoeffizientSpannung = -0.12D
            m.Gewicht = 18.5D
            m.Favorit = True
            m.Merkmale.Add("NEU")
            ' The folder, file name and serializer type must match the ones passed to
            ' startDeSerialize below.
            Serialize(ordner, "PVModule.xml", New List(Of Galnelio.Artikel.PVModul) From {m}, enumSerialisationType.XmlSerializer, False)

            Dim gelesen As List(Of Galnelio.Artikel.PVModul) = Nothing
            ' gelesen is filled through the ByRef argument; if nothing is read it stays Nothing
            ' and Assert.Single fails.
            Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(ordner, "PVModule.xml", gelesen, enumSerialisationType.XmlSerializer)

            Dim g As Galnelio.Artikel.PVModul = Assert.Single(gelesen)
            Assert.Equal("Hersteller A", g.Hersteller)
            Assert.Equal("Modul 300", g.ArtikelText.Beschreibung_de_DE)
            Assert.Equal(Galnelio.Typ.Anschluss.MC4, g.Anschluss)
            Assert.Equal(Galnelio.Typ.PVModulrahmen.RAHMENLOS, g.ModulRahmen)
            Assert.Equal(Galnelio.Typ.Zellen.CIGS, g.Technologie)
            Assert.Equal(Galnelio.Typ.Zellenmaterial.CIGS, g.Modulmaterial)
            Assert.Equal(300D, g.Pmpp_W)
            Assert.Equal(17.5D, g.Wirkungsgrad)
            Assert.Equal(32.5D, g.Umpp_V)
            Assert.Equal(40D, g.Uoc_V)
            Assert.Equal(9.23D, g.Impp_A)
            Assert.Equal(9.8D, g.Isc_A)
            Assert.Equal(1650D, g.Laenge_mm)
            Assert.Equal(992D, g.Breite_mm)
            Assert.Equal(-0.4D, g.TemperaturkoeffizientLeistung)
            ' The voltage coefficient set as TemperaturkoeffizientSpannung is read back as
            ' TK_Uoc_VproK.
            Assert.Equal(-0.12D, g.TK_Uoc_VproK)
            Assert.Equal(18.5D, g.Gewicht_Kg)
            Assert.True(g.Favorit)
            Assert.Equal(New List(Of String) From {"NEU"}, g.Merkmale)
        Finally
            ' The recursive delete also removes the written XML file.
            Directory.Delete(ordner, True)
        End Try
    End Sub

End Class
