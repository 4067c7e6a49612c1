Imports System.IO
Imports System.Reflection
Imports Galnelio.Auslegung
Imports Galnelio.Helper.XML
Imports Xunit

''' <summary>
''' Die Seite Auslegung des Ausdrucks (ModDruck: PrintRangeAuslegung mit den Verschaltungen der gewählten Kombination)
''' für ein gespeichertes und wieder geöffnetes Projekt.
''' </summary>
Public Class AuslegungsseiteNachOeffnenTest

    ''' <summary>
    ''' Die Auslegung für 20 Module zu 400 W (AuslegungStartenTest), die Kombination mit zwei Wechselrichtern (WR-5000-2 mit
    ''' 12, WR-3000-1 mit 8 Modulen) in der Modulauswahl gewählt, das Projekt gespeichert und geöffnet, wie Datei →
    ''' Speichern und Öffnen es tun: jede Verschaltung der Auswahl und der Liste hat wieder ihre berechnete Verschaltung,
    ''' also die Nennleistung (4800 und 3200 W) und die Lage (30|180) für die Zeilen und das Schaltbild der Seite, und der
    ''' Ausdruck hat die zwei Seiten. Vorher las die Projektdatei nur die Datensätze: beide Seiten zeigten "0" / "0" ohne
    ''' Schaltbild, auch nach erneuter Wahl in der Modulauswahl.
    ''' </summary>
    <Fact>
    Public Sub ZweiWechselrichter_NachOeffnen_MitLeistungUndSchaltbild()
        Dim l_Datei As String = Path.Combine(Path.GetTempPath(), "auslegungsseite_" & Guid.NewGuid().ToString("N"))
        Dim l_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_Module As Object = l_Feld.GetValue(Nothing)
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                Try
                    l_Feld.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {CType(dach.PVModul, Galnelio.Artikel.PVModul)})
                    hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                    Dim l_Seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                    Dim l_Gezeigt As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Seite), Kombination.DataList)
                    hauptfenster.userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(l_Seite, l_Gezeigt.getKombinationen().First(Function(k) k.getVerschaltungen(False).Select(Function(v) v.Wechselrichter.Artikelnummer).SequenceEqual({"WR-5000-2", "WR-3000-1"})))
                    Assert.True(Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    Dim l_Projekt As New Projekt
                    Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Projekt, enumSerialisationType.verschluesselt, False)

                    Dim l_Auswahl As List(Of Verschaltung) = l_Projekt.Kombination.getKombination(0).getVerschaltungen(False)
                    Assert.Equal({4800D, 3200D}, l_Auswahl.Select(Function(v) v.getNominalVerschaltungsLeistung(True, True, Nothing)).ToArray())
                    Assert.All(l_Auswahl, Sub(v) Assert.Equal("30|180", v.getNeigungAnMPPT(0) & "|" & v.getAusrichtungAnMPPT(0)))
                    Assert.All(l_Projekt.Kombinationen.getKombinationen().SelectMany(Function(k) k.getVerschaltungen(False)), Sub(v) Assert.NotNull(v.BerechneteVerschaltung))

                    ModPVscout.g_projekt = l_Projekt
                    l_Projekt.ProjektdateiNameMitPfad = l_Datei
                    l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo, True)
                    ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)
                    Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*").Single(Function(d) d.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase))))
                    Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
                Finally
                    l_Feld.SetValue(Nothing, l_Module)
                    For Each l_Teil In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*")
                        File.Delete(l_Teil)
                    Next
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Seite Kabelstrecken gewählt, aber keine Verschaltung hat Verkabelungsdaten (die Auslegung des vollen
    ''' Projekts, ProjektausdruckTest): der Bereich lässt sich anlegen und drucken. Vorher blieb die Liste der
    ''' Kabelseiten ungesetzt, und schon das Anlegen brach mit einer NullReferenceException ab.
    ''' </summary>
    <Fact>
    Public Sub Kabelstrecken_OhneVerkabelungsdaten_Druckbar()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "kabelseite_" & Guid.NewGuid().ToString("N")))
            ModPVscout.g_projekt = l_Projekt
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, l_Projekt, Galnelio.PrintEngine.dictAnzahlen)
            Assert.Null(Record.Exception(Sub()
                                             l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeAuslegung(l_Projekt.Kombination.getKombination(0).getVerschaltungen(False), New List(Of Integer) From {1}, False, True))
                                             l_Engine.startPrintingPDF(Nothing, "Kabelstrecken", False, True, Nothing, False, True)
                                         End Sub))
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

End Class
