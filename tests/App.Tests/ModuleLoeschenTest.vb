Imports System.Drawing
Imports Xunit

''' <summary>
''' Ein Modul eines Pultdachs von 9 m x 6 m, das ein Feld von 4 x 2 Modulen und sein Modul trägt (so listet es die
''' Statuszeile, deren verborgener Membername wirft), wird gelöscht (DeleteAllSelectedModule, wie Entf): die Statuszeile
''' folgt erst nach dem Schritt, so erreicht er sein Ende, die Zeichnung hat ein Modul weniger und zeigt es nicht mehr;
''' der Fehler der Statuszeile geht danach an Application.ThreadException (den Ausnahmedialog des Starts).
''' </summary>
Public Class ModuleLoeschenTest

    <Fact>
    Public Sub Modul_Loeschen_AufEinemBelegtenDach()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Size = New Size(1260, 990)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpPultdach.Checked = True
                generator.NumericUpDownDachlaenge.Value = 9
                generator.NumericUpDownDachbreite.Value = 6
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim modul As Galnelio.Artikel.PVModul = module_.Find(Function(m) m.Pmpp_W = 400)
                seite.Roof1.UpdateModul(modul, False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                dach.AddModulAb(0, 600, 4, 2, True)
                DirectCast(ModPVscout.getDaecher()(0), PVscout.Dachzeichnung.DatenDachzeichnung).Modul = modul

                dach.Neuzeichnen()
                Dim geloescht As Galnelio.Dachzeichnung.Controls.PVModul = dach.ListePVModule(0)
                Dim stelle As New Point(geloescht.Left + seite.Roof1.RoofFrame.AutoScrollPosition.X + geloescht.Width \ 2, geloescht.Top + seite.Roof1.RoofFrame.AutoScrollPosition.Y + geloescht.Height \ 2)
                Assert.Equal(Color.DarkBlue.ToArgb(), DirectCast(dach.Zeichenebene.Image, Bitmap).GetPixel(stelle.X, stelle.Y).ToArgb())

                geloescht.Selected = True
                Testanwenderdaten.Ausnahmen.Clear()
                dach.DeleteAllSelectedModule()
                Assert.Equal(7, dach.ListePVModule.Count)
                Assert.Equal(0, dach.AnzahlMakierterModule)
                ' die Zeichnung zeigt das gelöschte Modul nicht mehr
                Assert.NotEqual(Color.DarkBlue.ToArgb(), DirectCast(dach.Zeichenebene.Image, Bitmap).GetPixel(stelle.X, stelle.Y).ToArgb())
                System.Windows.Forms.Application.DoEvents()
                Assert.NotEmpty(Testanwenderdaten.Ausnahmen)
                Assert.All(Testanwenderdaten.Ausnahmen, Sub(a) Assert.IsType(Of MissingMemberException)(a))
            End Using
        End Using
    End Sub

End Class
