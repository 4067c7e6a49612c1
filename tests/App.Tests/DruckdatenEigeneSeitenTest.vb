Imports System.Drawing
Imports System.IO
Imports System.Xml
Imports Galnelio.Druck
Imports Xunit

Public Class DruckdatenEigeneSeitenTest

    ''' <summary>
    ''' Die Druckdaten der eigenen Seiten werden im Projekt geschrieben und wieder gelesen: Freitext,
    ''' Logopfad und ein Bild mit seinem Bildtext kommen gleich zurück. Daten ohne Logopfad (wie sie
    ''' vor dem Logopfad geschrieben wurden) lesen ihn leer, so dass keine eigene Seite gedruckt wird.
    ''' </summary>
    <Fact>
    Public Sub Druckdaten_geschrieben_und_gelesen()
        Dim daten As New DruckdatenEigeneSeiten()
        daten.Freitext = "Angebot"
        daten.LogoPfad = "C:\Logo\firma.png"
        daten.Bilderliste.Add(New Bitmap(4, 3))
        daten.Bildertextliste.Add("Dach Süd")

        Dim gelesen As DruckdatenEigeneSeiten = ZurueckGelesen(Geschrieben(daten))

        Assert.Equal("Angebot", gelesen.Freitext)
        Assert.Equal("C:\Logo\firma.png", gelesen.LogoPfad)
        Assert.Equal(1, gelesen.Bilderliste.Count)
        Assert.Equal(4, gelesen.Bilderliste(0).Width)
        Assert.Equal("Dach Süd", gelesen.Bildertextliste(0))

        Dim ohneLogo As DruckdatenEigeneSeiten = ZurueckGelesen("<Druckdaten><Freitext>Text</Freitext></Druckdaten>")
        Assert.Equal("Text", ohneLogo.Freitext)
        Assert.Equal(String.Empty, ohneLogo.LogoPfad)
    End Sub

    ''' <summary>
    ''' Report > Eigene Seiten: ein Bild mit Text und ein Freitext aus zwei Absätzen im Dialog, mit seinem OK übernommen,
    ''' das Projekt gespeichert und geöffnet (OpenProject): der Dialog zeigt Bild, Text und Freitext wieder. Vorher blieb
    ''' OK verborgen, die Projektdatei schrieb die Druckdaten der eigenen Seiten nicht, und OK übernahm den Freitext nicht.
    ''' </summary>
    <Fact>
    Public Sub Bild_ueber_OK_gespeichert_und_geoeffnet()
        Dim l_Datei As String = Path.Combine(Path.GetTempPath(), "EigeneSeiten_" & Guid.NewGuid().ToString("N") & ".pvs")
        Using l_Start As New Programmstart(), l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation(), l_Bild As New Bitmap(40, 30)
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_dlgMain = l_Hauptfenster
            ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
            l_Seite.setAktiv()
            Assert.True(DruckseiteTest.EigeneSeiteUeberOk(l_Seite, l_Bild, "Dach Süd" & vbCrLf & vbCrLf & "Zählerschrank im Keller"))
            Try
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                ModPVscout.g_projekt = New Projekt()
                StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False))
                Using l_Dialog As New FrmAusdruckErweiterung(l_Hauptfenster)
                    Assert.Equal(40, Platz(Of Galnelio.Controls.PictureBox)(l_Dialog, "PicGruppe1_1").Image.Width)
                    Assert.Equal("Zählerschrank", Platz(Of Galnelio.Controls.TextBox)(l_Dialog, "TboGruppe1_1").Text)
                    Assert.Equal({"Dach Süd", "", "Zählerschrank im Keller"}, Platz(Of Galnelio.Controls.TextBox)(l_Dialog, "tboBeschreibung").Lines)
                End Using
            Finally
                File.Delete(l_Datei)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Die Freitextseite (PrintRangeEigeneSeite) zeigt ihren Text auf dem Seitenbild, oben im Rahmen (20 bis 120 mm
    ''' breit, 38 bis 50 mm hoch). Vorher zeichnete Mono (libgdiplus) nichts in die 9999999 mm breiten Rechtecke des
    ''' Blocksatzes, die Seite blieb leer.
    ''' </summary>
    <Fact>
    Public Sub Freitextseite_zeigt_den_Text()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.DruckdatenEigeneSeiten = New DruckdatenEigeneSeiten() With {.Freitext = String.Join(" ", Enumerable.Repeat("Zählerschrank", 40))}
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, ModPVscout.g_projekt, Galnelio.PrintEngine.dictAnzahlen)
            l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeEigeneSeite())
            l_Engine.startPrintingPDF(Nothing, "Freitext", False, True, Nothing, False, True)
            Dim l_Seite As Bitmap = DirectCast(l_Engine.PrintToImage.BilderListe(0), Bitmap)
            Assert.True(DCPlanDruckTest.dunkelImBereich(l_Seite, 20, 38, 120, 50))
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    Private Shared Function Platz(Of T As System.Windows.Forms.Control)(ByVal p_Fenster As System.Windows.Forms.Control, ByVal p_Name As String) As T
        Return DirectCast(p_Fenster.Controls.Find(p_Name, True).Single(), T)
    End Function

    Private Shared Function Geschrieben(ByVal p_daten As DruckdatenEigeneSeiten) As String
        Dim sw As New StringWriter()
        Using w As XmlWriter = XmlWriter.Create(sw, New XmlWriterSettings() With {.Indent = False})
            w.WriteStartElement("Druckdaten")
            p_daten.WriteXml(w)
            w.WriteEndElement()
        End Using
        Return sw.ToString()
    End Function

    Private Shared Function ZurueckGelesen(ByVal p_xml As String) As DruckdatenEigeneSeiten
        Dim gelesen As New DruckdatenEigeneSeiten()
        Using r As XmlReader = XmlReader.Create(New StringReader(p_xml))
            r.MoveToContent()
            gelesen.ReadXml(r)
        End Using
        Return gelesen
    End Function

End Class
