Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' SelraRio: Stützenzuordnung und die Aufständerung mit der Stütze des Moduls.
''' </summary>
Public Class SelraRioTest
    ' LANNELIA und SelraRio im Auswahlrahmen (FrmGestellsystem) mit ihren mitgelieferten Tabellen
    ' (008_Galnelio/data/Datenbank/Datenbank_&lt;Hersteller&gt;_*.dat aus datenbanken_erzeugen/erzeuge.cs) im Datenbankordner
    ' der Anwenderdaten: der Bildschirm füllt seine Listen, OK baut das System (erstelleGestellsystemVonGUI(True)), dessen
    ' Modulfelder es aufs Dach legen (wie VelterexTest).
    ''' <summary>
    ''' SelraRio auf dem Flachdach mit einem Modul, dem getZuordnungStuetze eine Stütze zuordnet ("210 Si-15/Q"):
    ''' die Typliste bietet die Miralux3-Aufständerung, OK baut sie mit der Stütze 386272 aus der Tabelle. Die Modulprüfung
    ''' des Systems liest die Moduldatenbank des Programms: sie wird aus dem Datenbankordner des Tests neu gelesen
    ''' (reloadPVModulDatenbank), denn hat ein früherer Test sie dort gelesen, wo keine Moduldatei lag, bleibt sie leer
    ''' (eine leere Liste gilt als abgeschaltet) und das System bekommt kein Modul und keine Stütze.
    ''' </summary>
    <Fact>
    Public Sub SelraRio_im_Rahmen_baut_die_Aufstaenderung_mit_der_Stuetze_des_Moduls()
        LanneliaTest.ImRahmen(Of PVscout.BaseGestellsystem.SelraRio)("SelraRio", True, "210 Si-15/Q",
            Sub(dialog)
                Dim gui = dialog.Controls.OfType(Of UserGestellsystemSelraRio)().Single()
                Assert.Equal({PVscout.Gestellsystem.GestellsystemManager.SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST}, gui.comboGestellsystemTyp.Items.Cast(Of Object)().ToArray())
                Dim neu = CType(gui, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True)
                Dim system = Assert.IsType(Of PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest)(neu.IGestellsystem)
                Assert.Equal("386272", system.Stuetze.Artikelnummer)
            End Sub, Sub()
                         ModDatenbankSelraRio.getDatabaseStuetzenSelraRio().Clear()
                         ModPVscout.reloadPVModulDatenbank()
                     End Sub)
    End Sub

    ''' <summary>
    ''' SelraRio im Rahmen, sein System ohne Sonnenwinkel (0), das Dach trägt einen Winkel über 90° (95): der Rahmen zeigt
    ''' den allgemeinen Winkel (getSonnenEinfallsWinkel_grad). Vorher nahm er die 95, das Feld (1 bis 90) warf, und der
    ''' Ersatzwert 0 warf erneut aus GestellsystemAufGUISchreiben.
    ''' </summary>
    <Fact>
    Public Sub SelraRio_Dachwinkel_ueber_90_gibt_den_allgemeinen_Winkel()
        LanneliaTest.ImRahmen(Of PVscout.BaseGestellsystem.SelraRio)("SelraRio", True, "210 Si-15/Q",
            Sub(dialog)
                Dim gui = dialog.Controls.OfType(Of UserGestellsystemSelraRio)().Single()
                ModPVscout.getAktuellesDach().BaseGestellsystem = New PVscout.BaseGestellsystem.SelraRio With {.SonnenEinfallwinkel_grad = 95}
                CType(gui, Galnelio.IUserGestellsystemTyp).GestellsystemAufGUISchreiben(New PVscout.BaseGestellsystem.SelraRio(), 0, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG)
                Assert.Equal(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), dialog.numSonnenEinfallwinkel_grad.Value)
            End Sub, Sub()
                         ModDatenbankSelraRio.getDatabaseStuetzenSelraRio().Clear()
                         ModPVscout.reloadPVModulDatenbank()
                     End Sub)
    End Sub

    ' Hersteller, die der Auswahlrahmen (FrmGestellsystem) anbietet, gewählt wie der Handler
    ' comboGestellsystemHersteller_SelectedIndexChanged es tut: ihr Bildschirm entsteht, baut ihr
    ' System (dialog.Gestellsystem), und dessen Modulfelder legen es in die Dachzeichnung
    ' (GestellsystemHerstellerTest.Lege: 4 Module Kante an Kante, 4 Felder).

    ' SelraRio: die Stützen-Zuordnung, die seine Modulprüfung liest, warf mit doppeltem Schlüssel
    ' "Trina 300". (Im Rahmen gewählt, zeigt seine Modulprüfung ein Meldungsfenster, sobald ein
    ' anderer Test die Moduldatenbank geladen hat: das Modul des Testdachs steht nicht darin.)
    <Fact>
    Public Sub SelraRio_Stuetzenzuordnung_ohne_doppelten_Schluessel()
        Assert.Equal("386666", ModDatenbankSelraRio.getZuordnungStuetze()("Trina 300"))
    End Sub

End Class
