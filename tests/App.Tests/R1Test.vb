Imports Xunit

''' <summary>
''' Issue 16 on screen: IXRATEC in the mounting step (FrmGestellsystem). The frame lists the maker
''' by its name (IXRATEC.New hands its maker key to the base class), choosing it builds its screen
''' with the designer's controls (InitializeComponent through DesignerGenerated, resources from its
''' resx, the clamp lists of IXRATEC.Typ.Klemmsystem) and the screen's system for the roof.
''' </summary>
Public Class R1Test

    <Fact>
    Public Sub IXRATEC_im_Rahmen_gewaehlt_zeigt_seinen_Bildschirm()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()

                Dim eintrag = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.IXRATEC)().Single()
                Assert.Equal(PVscout.Gestellsystem.Hersteller.IXRATEC.ToString(), eintrag.GestellsystemherstellerKey)
                dialog.comboGestellsystemHersteller.SelectedItem = eintrag

                Dim bildschirm = dialog.Controls.OfType(Of UserGestellsystemIXRATEC)().Single()
                Assert.NotEmpty(bildschirm.Controls)
                Assert.IsType(Of PVscout.BaseGestellsystem.IXRATEC)(dialog.Gestellsystem)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

End Class
