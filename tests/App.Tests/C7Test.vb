Imports System.Drawing
Imports System.Reflection
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.Gestellsystem
Imports Xunit

''' <summary>
''' Issue 13: das Gestellsystem auf der Dachzeichnungs-Seite des Hauptfensters (Schritt "FrmDach"), wie
''' die Seite es selbst legt (GestellsystemeMitIModulfeldBerechnen): vorher warf sie, weil sie das
''' Gestellsystem selbst für das Modulfeld nahm (es liefert es über IGestellsystem.IModulfeld), und kein
''' Feld legte sein System (setzeGestellsystem rief nichts), so lagen keine Schienen.
''' </summary>
Public Class C7Test

    ''' <summary>
    ''' Das Schrägdach-System des Rahmens (MelvaTo_OneFitsAll, wie X13GestellsystemTest es aus dem Dialog
    ''' bekommt) auf einem Ziegel-Satteldach; Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an
    ''' Kante sind 4 Felder, je 2 Schienen.
    ''' </summary>
    <Fact>
    Public Sub Dachzeichnung_legt_die_Schienen_des_gewaehlten_Systems()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFenster = ModPVscout.g_dlgMain
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Start As New W18Start(), hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
                daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
                daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                daten.DachNeigung_grad = 30
                daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
                Dim args As Object() = {New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll(), daten}
                daten.Gestellsystem = GetType(GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
                daten.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
                daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                    New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                    New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                seite.Roof1.UpdateModul(daten.PVModul, False)
                Assert.Equal(4, CInt(seite.Roof1.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)))

                seite.GestellsystemeMitIModulfeldBerechnen()

                Assert.Equal(8, seite.Roof1.RoofElemente.ListeSchienen.Count)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.g_dlgMain = vorherFenster
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

End Class
