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
                Dim haken = b.CmbDachhaken.Items.OfType(Of RALLATIX.Artikel.Haken)().ToList()
                Assert.Contains("5980802001", haken.Select(Function(h) h.Artikelnummer))
                Dim gs = Assert.IsType(Of PVscout.BaseGestellsystem.RallaTix)(CType(b.Parent, FrmGestellsystem).Gestellsystem)
                Assert.Equal(haken(0).Artikelnummer, CType(gs.Dachhaken, RALLATIX.Artikel.Haken).Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
                ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
            End Sub)
    End Sub

End Class
