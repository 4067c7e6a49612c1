Imports System.Drawing
Imports Xunit

''' <summary>
''' Straenge und Kabel auf der Zeichnung der Strangverschaltung nach der Verschaltung.
''' </summary>
Public Class StrangverschaltungKabelTest

    ''' <summary>
    ''' Ein Feld von 4 x 1 Modulen (das mitgelieferte 400-W-Modul hochkant) auf dem Dach von 8 m x 5 m, verschaltet wie die
    ''' Seite Strangverschaltung es in die Module schreibt (setStrangverschaltung: ein Strang zu 4 Modulen, rot), auf der
    ''' Zeichnung der Seite: die Strangansicht zeigt jedes Modul in der Farbe seines Strangs; die Kabelansicht des
    ''' Hauptfensters gibt jedem Modul seine eigene Anschlussdose, an der der Benutzer die Kabel anlegt.
    ''' </summary>
    <Fact>
    Public Sub Strang_und_Kabel_nach_der_Verschaltung()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, dachseite)
                Dim modul400 As Galnelio.Artikel.PVModul = module_.Find(Function(m) m.Pmpp_W = 400)
                dachseite.Roof1.UpdateModul(modul400, False)
                Dim feld As Galnelio.Dachzeichnung.RoofElemente = dachseite.Dachzeichnung.AktivesElement
                feld.AddModulAb(feld.Origin_cm.X, feld.Origin_cm.Y, 4, 1, True, -1, False)
                Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = dachseite.Roof1.getDatenDachzeichnung(dachseite.Roof1.DatenZeichnung, False, True)
                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                For i As Integer = 0 To dach.ListePVModule.Count - 1
                    dach.ListePVModule(i).setStrangverschaltung(Color.Red.ToArgb(), 0, Nothing, 0, 0, i, Galnelio.Typ.Richtung.LINKS)
                Next
                seite.Roof1.DatenZeichnung = dach
                seite.Roof1.AktualisiereDach(dach)
                seite.Roof1.RoofElemente1.ZeichneDach(dach)
                seite.Roof1.AktiviereAnsichtStrangverschaltung(seite, EventArgs.Empty)
                Dim zeichnung As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                hauptfenster.Stringansicht(Nothing, EventArgs.Empty)
                Assert.Equal(4, zeichnung.ListePVModule.Count)
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In zeichnung.ListePVModule
                    Assert.Equal(Color.Red.ToArgb(), modul.StrangColor)
                Next

                hauptfenster.Kabelansicht(Nothing, EventArgs.Empty)
                Assert.Equal(Galnelio.Dachzeichnung.enumDachModus.StrangverschaltungVekabelungsEbene, zeichnung.DachModus)
                Assert.Equal(4, zeichnung.listeAnschlussDosenPVModul.Count)
                ' jede Dose gehoert zu ihrem Modul (getAnschlussDoseUeberID), ohne Kabel steht die Zeichnung im Kabelmodus
                Assert.Equal(4, zeichnung.ListePVModule.Select(Function(m) zeichnung.getAnschlussDoseUeberID(m.IDAnschlussDose)).Distinct().Count())
                Assert.Empty(zeichnung.listeKabel)
            End Sub, True)
    End Sub

End Class
