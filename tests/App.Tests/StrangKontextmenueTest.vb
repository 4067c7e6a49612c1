Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Das Kontextmenü der Dachzeichnung in den Ansichten der Strangverschaltung: die Zeichnung zeigt das Menü der
''' Strangverschaltung (RoofElemente.getContextMenu nach dem Wechsel der Ansicht), und es trägt die Einträge des Strangs
''' (Kabel sortieren, Kabel eines Strangs löschen), die sein Aufklappen (checkContextMenuStrangverschaltung) je Ebene zeigt oder verbirgt.
''' </summary>
Public Class StrangKontextmenueTest

    <Fact>
    Public Sub Kabelansicht_Kontextmenue_klappt_mit_den_Eintraegen_des_Strangs_auf()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, dachseite)
                dachseite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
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
                ' in der Stringansicht zeigt die Zeichnung das Menü der Strangverschaltung, nicht das der Modulebene
                Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                Dim menue As ContextMenu = DirectCast(GetType(Galnelio.Dachzeichnung.RoofElemente).GetField("m_StrangverschaltungContextMenu", flags).GetValue(zeichnung), ContextMenu)
                Assert.Same(menue, zeichnung.ContextMenu)

                hauptfenster.Kabelansicht(Nothing, EventArgs.Empty)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("checkContextMenuStrangverschaltung", flags).Invoke(zeichnung, New Object() {menue, EventArgs.Empty})

                Dim texte As List(Of String) = menue.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToList()
                Assert.Contains("KabelSortierungItem", texte)
                Assert.Contains("KabelEinesStrangordnungLoeschen", texte)
            End Sub, True)
    End Sub

End Class
