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
        AK1Test.MitKaminDach(
            Sub(hauptfenster, dachseite)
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
            End Sub)
    End Sub

End Class
