Imports System.Drawing
Imports System.Reflection
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Issue 12: die Dachzeichnungs-Seite (Schritt "FrmDach") holt beim Zeigen ihre Daten über das
''' Hauptfenster (FrmMain.SchreibeGeneratorDatenAufDachZeichnungGui, ModPVscout.3).
''' </summary>
Public Class D2Test

    ''' <summary>
    ''' Das Zeigen der Seite gibt ihr das gewählte Dach des Projekts, und das Menü der Dachzeichnung
    ''' zeigt es unter seinem Namen (vorher hing niemand am Ereignis, und die Übergabe rief die Funktion
    ''' der Seite mit einem Argument zu wenig).
    ''' </summary>
    <Fact>
    Public Sub Dachzeichnung_zeigt_im_Menue_das_gewaehlte_Dach()
        Using l_Start As New W18Start(), hauptfenster As New FrmMain()
            ModPVscout.g_projekt = New Projekt()
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Name = "Süddach"
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            ModPVscout.g_dlgMain = hauptfenster
            hauptfenster.initialisieren()

            hauptfenster.ShowUserCtrl("FrmDach", False)

            Dim menue = DirectCast(hauptfenster.MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung
            Assert.Equal("Süddach", menue.Titel)
            Assert.NotNull(menue.Dachzeichnung)
        End Using
    End Sub

    ''' <summary>
    ''' Schritt "Dachhaken" (FrmGestellsystem, geöffnet wie UserSubNavItem.SetActive ihn öffnet) mit dem
    ''' Schrägdach-System des Rahmens (MelvaTo_OneFitsAll), OK: das System liegt auf dem Dach des Projekts,
    ''' die danach gezeigte Dachzeichnung hat eben dieses Dach und legt die Schienen (wie X1Test: 4 Module,
    ''' 8 Schienen). Vorher warf OK: BaseGestellsystem.Hersteller las den Hersteller aus einem Schlüssel,
    ''' den dieses System nicht hat.
    ''' </summary>
    <Fact>
    Public Sub Gestellsystem_aus_dem_Dialog_wird_auf_der_Dachzeichnung_gelegt()
        Using l_Start As New W18Start(), hauptfenster As New FrmMain()
            ModPVscout.g_projekt = New Projekt()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            daten.DachNeigung_grad = 30
            daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
            ModPVscout.g_projekt.Daecherliste.Add(daten)
            ModPVscout.setzeSelektiertesDachID(daten.ID)
            ModPVscout.g_dlgMain = hauptfenster
            hauptfenster.initialisieren()
            Using dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                ModPVscout.addHandlerToWindowsForm(dialog)
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)().Single()
                GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, New Object() {Nothing, EventArgs.Empty})
                ModPVscout.removeHandlerToWindowsForm(dialog)
            End Using
            Assert.IsType(Of PVscout.Gestellsystem.EinlagigMelvaTo)(daten.Gestellsystem)

            hauptfenster.ShowUserCtrl("FrmDach", False)
            Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
            Assert.Same(daten, seite.Roof1.DatenZeichnung)
            seite.Roof1.UpdateModul(daten.PVModul, False)
            Assert.Equal(4, CInt(seite.Roof1.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)))
            seite.GestellsystemeMitIModulfeldBerechnen()

            Assert.Equal(8, seite.Roof1.RoofElemente.ListeSchienen.Count)
        End Using
    End Sub

End Class
