Imports System.Collections.Generic
Imports System.IO
Imports Galnelio.Helper.XML
Imports Xunit

Public Class WechselrichterKabelwegDatenTest

    ''' <summary>
    ''' Die Werte, nach denen die Kabelwegsuche (ModPVscout.55: Querschnitt der DC-Klemmen) und die
    ''' Auslegung (ModPVscout.44: Kombinationsarten mit DC-Freischalter; ModPVscout.71: DC-Speicher)
    ''' filtern, kommen mit dem Wechselrichter aus der Datenbank zurück, auch die Liste der
    ''' Kombinationsarten mit ihren zwei Einträgen (und nur diesen).
    ''' </summary>
    <Fact>
    Public Sub Kabelweg_und_Speicherdaten_kommen_aus_der_Datenbank_zurueck()
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "WechselrichterKabelwegDatenTest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        Try
            Dim wr As New PVscout.Artikel.Wechselrichter()
            wr.Artikelnummer = "WR-2"
            wr.minEingangsquerschnitt_qmm = 2.5D
            wr.maxEingangsquerschnitt_qmm = 10D
            wr.DCSpeicherSystemZugelassen = True
            wr.MoeglicheKombinationsTypen.Add(Galnelio.Typ.EntscheidungErweitert.JA)
            wr.MoeglicheKombinationsTypen.Add(Galnelio.Typ.EntscheidungErweitert.GEMISCHT)
            Dim datei As String = Path.Combine(ordner, "Wechselrichter.xml")
            Serialize(datei, New List(Of PVscout.Artikel.Wechselrichter) From {wr}, enumSerialisationType.XML, False)

            Dim gelesen As List(Of PVscout.Artikel.Wechselrichter) = Nothing
            Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(datei, gelesen, enumSerialisationType.XML, False)

            Dim g As PVscout.Artikel.Wechselrichter = Assert.Single(gelesen)
            Assert.Equal(2.5D, g.minEingangsquerschnitt_qmm)
            Assert.Equal(10D, g.maxEingangsquerschnitt_qmm)
            Assert.True(g.DCSpeicherSystemZugelassen)
            Assert.Equal(2, g.MoeglicheKombinationsTypen.Count)
            Assert.True(g.MoeglicheKombinationsTypen.Contains(Galnelio.Typ.EntscheidungErweitert.GEMISCHT))
            Assert.False(g.MoeglicheKombinationsTypen.Contains(Galnelio.Typ.EntscheidungErweitert.NEIN))
        Finally
            Directory.Delete(ordner, True)
        End Try
    End Sub

End Class
