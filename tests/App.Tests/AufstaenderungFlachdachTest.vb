Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Aufständerung eines Herstellers auf dem Flachdach 12 m x 8 m, wie auf dem Bildschirm: im Schritt "Dachhaken" der
''' Hersteller gewählt und OK (ObrotorTest.AufDemDach), Füllen aus dem Kontextmenü der Dachzeichnung, "Statik berechnen".
''' </summary>
Public Class AufstaenderungFlachdachTest

    ''' <summary>
    ''' Zenlalio: die Typliste des Flachdachs führt die einlagige Vorgabe nicht; gewählt ist ihr erster Typ, die TRICFbox Süd,
    ''' die OK baut; das Füllen legt die Module, "Statik berechnen" ihre Schienen.
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_legt_die_TRICFbox_auf_dem_Flachdach()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Zenlalio)(True, Sub(dialog)
                                                                        End Sub,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung)(dach.Gestellsystem)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                Assert.NotEmpty(dach.ListePVModule)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.NotEmpty(seite.Roof1.RoofElemente1.ListeSchienen)
            End Sub)
    End Sub

    ''' <summary>
    ''' elmenia Süd-Aufständerung (erster Typ des Flachdachs, 10°), mit den mitgelieferten elmenia-Tabellen: die Seite
    ''' Stückliste führt die Stielstütze 278288 je Stütze der Bedarfsliste (die Suche nach der Nummer verglich sie vorher mit
    ''' der Artikelnummer "U 50/20/2": InvalidCast, die Stückliste brach ab).
    ''' </summary>
    <Fact>
    Public Sub Elmenia_Sued_Stueckliste_mit_Stielstuetze()
        RenvotroTest.MitTabellen("elmenia", Sub() ModDatenbankElmenia.reloadelmeniaDatenbanken(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.elmenia)(True, Sub(dialog)
                                                                                     End Sub,
                Sub(hauptfenster, seite, dach)
                    Assert.IsType(Of PVscout.Gestellsystem.elmenia.SuedAufstaenderung)(dach.Gestellsystem)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.True(dach.BedarfsListe.AnzahlAufstaenderungsStuetzen_St > 0)
                    Assert.Contains("278288", zeilen.Keys)
                    Assert.Equal(dach.BedarfsListe.AnzahlAufstaenderungsStuetzen_St.ToString(), zeilen("278288").SubItems(4).Text)
                End Sub))
    End Sub

    ''' <summary>
    ''' Zenlalio TRICFbox Süd mit den mitgelieferten Zenlalio-Tabellen: die Seite Stückliste führt ihre Bodenschienen in ganzen
    ''' Stangen des Schienentyps "Rigold Z" (die Bodenschienen, Art Klickbox, kamen nicht in die Bedarfsliste, und der Typ war
    ''' nicht in der Tabelle).
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_TRICFbox_Stueckliste_mit_Bodenschienen()
        RenvotroTest.MitTabellen("Zenlalio", Sub()
                                                 ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear()
                                                 ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Clear()
                                             End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Zenlalio)(True, Sub(dialog)
                                                                                      End Sub,
                Sub(hauptfenster, seite, dach)
                    Assert.IsType(Of PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung)(dach.Gestellsystem)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.Contains(zeilen.Keys, Function(k) k.StartsWith("Rigold Z"))
                End Sub))
    End Sub

    ''' <summary>
    ''' Zenlalio TRICFbox Süd: die Seite Stückliste führt ihre Konsole 5151110 je Stütze (die Nummern, nach denen ihre Liste
    ''' fragt, standen in keiner Tabelle; jetzt in Datenbank_Zenlalio_Unterkonstruktion.dat).
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_TRICFbox_Stueckliste_mit_Konsolen()
        RenvotroTest.MitTabellen("Zenlalio", Sub() ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Zenlalio)(True, Sub(dialog)
                                                                                      End Sub,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.True(dach.BedarfsListe.AnzahlAufstaenderungsStuetzen_St > 0)
                    Assert.Equal(dach.BedarfsListe.AnzahlAufstaenderungsStuetzen_St.ToString(), zeilen("5151110").SubItems(4).Text)
                End Sub))
    End Sub

    ''' <summary>
    ''' Calnovia Aufständerung mit den mitgelieferten Calnovia-Tabellen: die Seite Stückliste führt je Stütze, die das Feld legt
    ''' (Querschiene), die gewählte Stütze, ihre Schrauben M8 und ihr Befestigungsmittel (die Liste suchte die Stützen unter den
    ''' Grundschienen, fand keine und zählte die Endklemmen an den Stützen), und je Modulträgerschiene der Reihe
    ''' (SchieneOberSolarmodul) zwei Endklemmen.
    ''' </summary>
    <Fact>
    Public Sub Calnovia_Stueckliste_mit_Stuetzen()
        CalnoviaSchraegdachTest.MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(True,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_AUFSTAENDERUNG,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of PVscout.Gestellsystem.Calnovia.Aufstaenderung)(dach.Gestellsystem)
                RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                Dim schienen = seite.Roof1.RoofElemente1.ListeSchienen
                Dim stuetzen As Integer = schienen.FindAll(Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene).Count
                Dim traeger As Integer = schienen.FindAll(Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.SchieneOberSolarmodul).Count
                Assert.True(stuetzen > 0)
                Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                Assert.Equal(stuetzen.ToString(), zeilen("FLUKE_TERMINATOR_KP_STEALTH").SubItems(4).Text)
                Assert.Equal(stuetzen.ToString(), zeilen("M8_35").SubItems(4).Text)
                Assert.Equal(stuetzen.ToString(), zeilen("M8_35_Alu").SubItems(4).Text)
                Assert.Equal(stuetzen.ToString(), zeilen("616.030").SubItems(4).Text)
                Assert.Equal((2 * traeger).ToString(), zeilen("Endklemme Alu").SubItems(4).Text)
            End Sub))
    End Sub

    ''' <summary>
    ''' Calnovia Aufständerung mit 15° im Schritt "Dachhaken", mit Holzschraube, Grundträgerprofil, Stützenbreite und
    ''' Hakenvariante, gefüllt, gerechnet, gespeichert und geöffnet: das geöffnete System hat sie wieder (die Datei schrieb sie
    ''' unter anderen Namen, als das Öffnen sie las), und der Schritt "Dachhaken" beginnt mit seinem Winkel: sein OK baut die
    ''' Aufständerung wieder mit 15° (vorher mit 0°), und "Statik berechnen" stellt so viele Stützen wie vor dem Speichern.
    ''' </summary>
    <Fact>
    Public Sub Calnovia_geoeffnet_behaelt_Anstellwinkel_und_Teile()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalnoviaAufst_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim teile = Function(g As PVscout.BaseGestellsystem.Calnovia) String.Join("|", g.Anstellwinkel_grad, g.Holzschraube?.Artikelnummer, g.TraegerProfilArtGt?.ToString(), g.StuetzenBreite_m, g.HakenVariante)
        Dim calnovia = Function() DirectCast(CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia)
        CalnoviaSchraegdachTest.MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(True,
            Sub(dialog)
                Dim calnoviaSeite = dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single()
                calnoviaSeite.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_AUFSTAENDERUNG
                calnoviaSeite.uneAnstellwinkel.Value = 15
            End Sub,
            Sub(hauptfenster, seite, dach)
                Dim system = calnovia()
                system.Holzschraube = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia().First()
                system.TraegerProfilArtGt = Global.Calnovia.Typ.TraegerProfilArt.PROFI_05
                system.StuetzenBreite_m = 0.12F
                system.HakenVariante = Global.Calnovia.Artikel.Haken.Variante.Rapid
                RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                Dim stuetzen As Integer = dach.BedarfsListe.AnzahlAufstaenderungsStuetzen_St
                Dim vorher As String = teile(system)
                Assert.StartsWith("15|", vorher)
                CalnoviaSchraegdachTest.SpeichernUndOeffnen(l_Datei)
                Assert.Equal(vorher, teile(calnovia()))
                Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                ModPVscout.addHandlerToWindowsForm(dialog)
                dialog.setAktiv()
                GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, New Object() {Nothing, EventArgs.Empty})
                ModPVscout.removeHandlerToWindowsForm(dialog)
                dialog.Dispose()
                Assert.Equal(15D, DirectCast(calnovia().IGestellsystem, PVscout.Gestellsystem.Calnovia.Aufstaenderung).Aufstaenderungswinkel_Grad)
                hauptfenster.ShowUserCtrl("FrmDach", False)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.True(stuetzen > 0)
                Assert.Equal(stuetzen, CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).BedarfsListe.AnzahlAufstaenderungsStuetzen_St)
            End Sub))
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Calnovia AluGrid mit 15° im Schritt "Dachhaken": OK baut das AluGrid mit 15° (es nahm dafür die Neigung des Dachs, auf
    ''' dem Flachdach 0°, und baute jedes AluGrid mit 10°); gespeichert und geöffnet zeigt der Schritt 15°, und sein OK baut
    ''' das AluGrid wieder mit 15°.
    ''' </summary>
    <Fact>
    Public Sub Calnovia_AluGrid_mit_15_Grad()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalnoviaAluGrid_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim winkel = Function() DirectCast(CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.Gestellsystem.Calnovia.AluGrid).Berechnungen.Aufstaenderungswinkel_Grad
        CalnoviaSchraegdachTest.MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(True,
            Sub(dialog)
                Dim calnoviaSeite = dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single()
                calnoviaSeite.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID
                calnoviaSeite.rbAluGrid15.Checked = True
            End Sub,
            Sub(hauptfenster, seite, dach)
                Assert.Equal(Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN, winkel())
                CalnoviaSchraegdachTest.SpeichernUndOeffnen(l_Datei)
                CalnoviaSchraegdachTest.DachhakenSchritt(Of UserGestellsystemCalnovia)(hauptfenster, Sub(calnoviaSeite) Assert.True(calnoviaSeite.rbAluGrid15.Checked))
                Assert.Equal(Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN, winkel())
            End Sub))
        IO.File.Delete(l_Datei)
    End Sub

End Class
