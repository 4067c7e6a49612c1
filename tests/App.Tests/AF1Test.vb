Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issues 14/15, wave 16: die Haken der Hersteller, die mitgeliefert werden (008_Galnelio/data/Datenbank,
''' Datenbank_&lt;Hersteller&gt;_Haken.dat, aus datenbanken_erzeugen/erzeuge.cs).
''' </summary>
Public Class AF1Test

    ''' <summary>
    ''' RALLATIX im Auswahlrahmen gewählt (Ziegel-Satteldach 30°): sein Bildschirm bietet die Haken der Tabelle an,
    ''' die auf Dachpfannen passen (die Wahl warf mit leerer Hakenliste), und baut sein System mit dem gewählten Haken.
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_im_Rahmen_baut_sein_System_mit_dem_Haken_der_Tabelle()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.RallaTix, UserGestellsystemRALLATIX)("RALLATIX",
            Sub(b)
                Dim haken = b.comboDachhaken.Items.OfType(Of RALLATIX.Artikel.Haken)().ToList()
                Assert.Contains("5980802001", haken.Select(Function(h) h.Artikelnummer))
                Dim gs = Assert.IsType(Of PVscout.BaseGestellsystem.RallaTix)(CType(b.Parent, FrmGestellsystem).Gestellsystem)
                Assert.Equal(haken(0).Artikelnummer, CType(gs.Dachhaken, RALLATIX.Artikel.Haken).Artikelnummer)
                Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
                ' gelegt: 4 Modulfelder je 2 Schienen
                Assert.Equal(8, GestellsystemHerstellerTest.Lege(gs, bedarf, False, True).Count)
            End Sub,
            Sub()
                ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
                ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Der Rückgängig-Schritt (UserDachZeichnung.DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck) hält eine
    ''' Kopie des Dachs (Verlauf, über Dachzeichnung.WriteXml/ReadXml): ein Dach mit dem RALLATIX-System und dem Haken der
    ''' Tabelle wird kopiert (die Kopie warf, solange der Haken seine Felder unter Namen schrieb, die keine XML-Namen sind).
    ''' </summary>
    <Fact>
    Public Sub Dach_mit_Haken_wird_fuer_den_Rueckgaengig_Schritt_kopiert()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.RallaTix, UserGestellsystemRALLATIX)("RALLATIX",
            Sub(b)
                Dim gs = CType(CType(b.Parent, FrmGestellsystem).Gestellsystem, PVscout.BaseGestellsystem.RallaTix)
                Dim dach = CType(ModPVscout.g_projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
                dach.BaseGestellsystem = gs
                dach.Gestellsystem = gs.IGestellsystem
                Dim schritt As New Galnelio.Dachzeichnung.Data.Verlauf(dach.ID, Galnelio.Dachzeichnung.Typ.ArbeitsSchritte.MODUL_PLATZIEREN, dach)
                Assert.Equal(dach.Dacheindeckung, schritt.DatenDachzeichnung.Dacheindeckung)
            End Sub,
            Sub()
                ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
                ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
            End Sub)
    End Sub

End Class
