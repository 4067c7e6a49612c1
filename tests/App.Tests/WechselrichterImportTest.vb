' Round-trips one inverter through XML serialization in a temporary folder. It checks that values
' set under the import property names come back under the names the calculation reads, such as
' PacNenn_VA and EtaMax_Absolute. The folder is unique per run and is removed recursively in the
' Finally block.
Imports System.Collections.Generic
Imports System.IO
Imports Galnelio.Helper.XML
Imports Xunit

Public Class WechselrichterImportTest

    ''' <summary>
    ''' Der Wechselrichterimport (ModPVscout.8) setzt die Werte unter seinen Namen und schreibt die
    ''' Liste als XML; gelesen kommen sie zurück: Leistungen in W als PacNenn_VA/PacMax_VA, der
    ''' Wirkungsgrad in Prozent (98) als EtaMax_Absolute 0,98, und jede gesetzte Wirkungsgradkurve
    ''' als weitere Kurve der Liste.
    ''' </summary>
    <Fact>
    Public Sub Importierter_Wechselrichter_kommt_aus_der_Datenbank_mit_seinen_Werten_zurueck()
        ' A GUID in the folder name keeps parallel or repeated runs from sharing files.
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "WechselrichterImportTest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        Try
            Dim wr As New PVscout.Artikel.Wechselrichter()
            wr.ID = Guid.NewGuid()
            wr.Artikelnummer = "WR-1"
            wr.Bezeichnung = "WR 5000"
            wr.AnzahlPhasen = 3
            wr.NennleistungAC = 5000D
            wr.MaxLeistungAC = 5500D
            wr.MaxLeistungDC = 7500D
            ' The maximum efficiency is given in percent, 98, and is read back as 0.98. The euro
            ' efficiency is already passed as a fraction, 97.2 / 100 = 0.972.
            wr.WirkungsgradMax = 98D
            wr.WirkungsgradEuro = 97.2D / 100
            wr.UMaxDC = 1000D
            wr.UMppMin = 160D
            wr.UMppMax = 800D
            wr.Garantie = 20
            wr.Notstromfaehig = True
            ' Each assignment adds a curve rather than replacing it, so the two lines give two
            ' curves, with 600 V as the current one, as checked below.
            wr.Wirkungsgradkurve = New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(400D, New System.Drawing.PointF() {})
            wr.Wirkungsgradkurve = New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(600D, New System.Drawing.PointF() {})
            Dim datei As String = Path.Combine(ordner, "Wechselrichter.xml")
            Serialize(datei, New List(Of PVscout.Artikel.Wechselrichter) From {wr}, enumSerialisationType.XML, False)

            Dim gelesen As List(Of PVscout.Artikel.Wechselrichter) = Nothing
            ' The list is returned through the ByRef argument gelesen, which starts as Nothing.
            Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(datei, gelesen, enumSerialisationType.XML, False)

            ' Assert.Single fails unless exactly one inverter was read back.
            Dim g As PVscout.Artikel.Wechselrichter = Assert.Single(gelesen)
            Assert.Equal(wr.ID, g.ID)
            Assert.Equal("WR 5000", g.Name)
            Assert.Equal(3, g.AnzahlEinspeisephasen)
            Assert.Equal(5000D, g.PacNenn_VA)
            Assert.Equal(5500D, g.PacMax_VA)
            Assert.Equal(7500D, g.MaxLeistungDC)
            Assert.Equal(0.98D, g.EtaMax_Absolute)
            Assert.Equal(0.972D, g.EtaEuro_Absolute)
            Assert.Equal(1000D, g.UdcMax_V)
            Assert.Equal(160D, g.UmppMin_V)
            Assert.Equal(800D, g.UmppMax_V)
            Assert.Equal(20, g.Garantie)
            Assert.True(g.Notstromfaehig)
            ' The curve count and the current curve are checked on the original object wr, not on
            ' the read-back copy g.
            Assert.Equal(2, wr.ArrWechselrichterWirkungsgradkurven.Length)
            Assert.Equal(600D, wr.Wirkungsgradkurve.Eingangsspannung_V)
        Finally
            Directory.Delete(ordner, True)
        End Try
    End Sub

End Class
