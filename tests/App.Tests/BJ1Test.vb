Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 22/17 im laufenden Programm: die Leiste der Strangverschaltung (UserMenuStrangverschaltung) und was nichts öffnet.
''' </summary>
Public Class BJ1Test

    ''' <summary>
    ''' Der Monatsschatten aus der Leiste der Strangverschaltung (ein Monat unter menuItemMonatsschatten) erreicht über
    ''' das Hauptfenster die Zeichnung der Seite (Roof1): ein Kamin des Dachs wirft Schatten, der gewählte Monat ist
    ''' gesperrt; "Schatten entfernen" nimmt sie weg und gibt die Monate wieder frei; der Jahresschatten zeichnet sie neu.
    ''' </summary>
    <Fact>
    Public Sub Monatsschatten_und_Jahresschatten_aus_der_Leiste_der_Strangverschaltung()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.Standort.GeoBreite_grad = 50
            ModPVscout.g_projekt.Standort.GeoLaenge_grad = 15
            ModPVscout.g_projekt.Standort.ZeitZone = 1
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim dachseite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                dachseite.Roof1.setDaten(daten)
                dachseite.importDatenAusDatenDachzeichnung(daten)
                dachseite.AddPVDisturbObject(daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 80, 30, 0.3D, 0.3D, 0, 1.5D, 0))

                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                Dim menue As GUI.Auslegung.UserMenuStrangverschaltung = hauptfenster.MainFrame.menuUserStrangverschaltung
                ' Das Dach mit dem Kamin, wie die Dachzeichnung es hält, auf der Zeichnung der Seite.
                Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = dachseite.Roof1.getDatenDachzeichnung(dachseite.Roof1.DatenZeichnung, False, True)
                seite.Roof1.setDaten(dach)
                seite.Roof1.importDatenAusDatenDachzeichnung(dach)

                menue.mitVerschattungMonatsschattenDezember.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())
                Assert.False(menue.mitVerschattungMonatsschattenDezember.Enabled)

                menue.tsmiSchattenEntfernen.PerformClick()
                Assert.Null(seite.Roof1.RoofElemente1.getSchatten())
                Assert.True(menue.mitVerschattungMonatsschattenDezember.Enabled)

                menue.menuItemJahresschatten.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())
            End Using
        End Using
    End Sub

End Class
