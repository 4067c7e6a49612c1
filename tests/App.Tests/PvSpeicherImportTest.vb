' Checks that a storage article filled through its import-side properties comes back from a
' binary-serialised list under its read-side names. After the round trip, `Speicherkapazität` is
' read as `Energiespeicher`, `Vollzyklen` as `Zyklen`, `Garantiejahre` as `Garantie` and
' `Notstromfaehig` as `Ersatzstrom`. The article name becomes the first description and the
' description the second. The list is written to and read from a temporary file with the same
' serialisation type.
Imports System.Collections.Generic
Imports System.IO
Imports Galnelio.Helper.XML
Imports Xunit

Public Class PvSpeicherImportTest

    ''' <summary>
    ''' Der Speicherimport (ModPVscout.4) setzt die Werte unter seinen Namen und schreibt die Liste
    ''' binär in die Akkudatenbank; gelesen kommen sie zurück, die Kapazität in Wh als
    ''' Energiespeicher, der Name als erste und die Beschreibung als zweite Beschreibung.
    ''' </summary>
    <Fact>
    Public Sub Importierter_Speicher_kommt_aus_der_Datenbank_mit_seinen_Werten_zurueck()
        Dim datei As String = Path.Combine(Path.GetTempPath(), "PvSpeicherImportTest_" & Guid.NewGuid().ToString("N") & ".dat")
        Try
            Dim s As New Galnelio.Artikel.PvSpeicher()
            s.Artikelnummer = "SP-1"
            ' Only the first text slot is filled, and it is later read as `Beschreibung_de_DE`.
            s.Artikelname = New Galnelio.Datentypen.ArtikelText("Speicher 10", String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
            s.Beschreibung = New Galnelio.Datentypen.ArtikelText("Lithium-Speicher", String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
            s.Typbezeichnung = "S10"
            s.Speicherkapazität = 10000.0
            s.Nennleistung = 5000.0
            s.Wirkungsgrad = 0.95
            s.Entladetiefe = 0.9
            s.Vollzyklen = 6000.0
            s.Garantiejahre = 10
            s.Notstromfaehig = True
            s.Modular = True
            s.AnzahlModule = 4
            s.NutzbareKapazität = Double.MinValue
            s.Preisgruppe = Integer.MinValue
            Serialize(datei, New List(Of Galnelio.Artikel.PvSpeicher) From {s}, enumSerialisationType.binary, False)

            Dim gelesen As List(Of Galnelio.Artikel.PvSpeicher) = Nothing
            ' Reading must use the same binary type as writing.
            Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).startDeSerialize(datei, gelesen, enumSerialisationType.binary, False)

            ' Fails unless exactly one article was read back.
            Dim g As Galnelio.Artikel.PvSpeicher = Assert.Single(gelesen)
            Assert.Equal("Speicher 10", g.Beschreibung1.Beschreibung_de_DE)
            Assert.Equal("Lithium-Speicher", g.Beschreibung2.Beschreibung_de_DE)
            Assert.Equal("S10", g.Typbezeichnung)
            Assert.Equal(10000.0, g.Energiespeicher)
            Assert.Equal(0.95, g.Wirkungsgrad)
            Assert.Equal(0.9, g.Entladetiefe)
            Assert.Equal(6000, g.Zyklen)
            Assert.Equal(10, g.Garantie)
            Assert.True(g.Ersatzstrom)
            Assert.True(g.Erweiterbar)
            Assert.Equal(4, g.AnzahlBatteriemodule)
            Assert.Equal(Double.MinValue, g.Nutzkapazitaet)
            Assert.Equal(Integer.MinValue, g.Preisgruppe)
        Finally
            ' The guard skips deletion when serialisation failed before creating the file.
            If File.Exists(datei) Then File.Delete(datei)
        End Try
    End Sub

End Class
