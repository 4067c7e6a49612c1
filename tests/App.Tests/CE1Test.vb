Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 13: das Calnovia AluGrid auf einem Flachdach von 12 m x 8 m im laufenden Programm, sein Ballastplan und seine
''' Stückliste.
''' </summary>
Public Class CE1Test

    ''' <summary>
    ''' AluGrid im Schritt "Dachhaken" gewählt, das 400-W-Modul (1722 x 1134 mm, 21,5 kg), "Module quer" legt 6 x 6 Module,
    ''' "Statik berechnen" legt das Gestell: die Zeichnung hält das Feld (ModulfeldInfoAluGrid, 6 nebeneinander, 6 Reihen), und
    ''' die Auflastberechnung (009, wie PrintRangeALUGrid sie holt) gibt ihm seinen Ballastplan: die oberen Ecken Zone d, die Mitte
    ''' Zone a. Der Sonneneinfallswinkel des Rahmens (61° bei Geobreite 0) gibt den Verschattungsabstand.
    ''' Von Hand (Windzone 2: q = 0,65 kN/m², 10° aufgeständert, A = 1,722 * 1,134 m², G = 21,5 / 101,97 kN):
    ''' Zone a: Req_g = 1,5 * 0,8 * cos 10° * q * A / 0,9 - G = 1,4558 kN; Zone d (cpe 2,75): 5,5183 kN.
    ''' Mit verschalteten Modulen zeigt die Seite Stückliste je Mittelklemme ein Modulauflager (AG-MA10).
    ''' </summary>
    <Fact>
    Public Sub AluGridFeldBekommtSeinenBallastplan()
        Dim privat As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim felder As FieldInfo() = {GetType(ModPVscout).GetField("SelektiertesDachID", privat), GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat), GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)}
        Dim vorher As Object() = felder.Select(Function(f) f.GetValue(Nothing)).ToArray()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "CE1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New W18Start()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim daten As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar
                IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
                IO.File.Copy(daten & "Datenbank_Calnovia_Unterkonstruktion.dat", ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar() & "Datenbank_Calnovia_Unterkonstruktion.dat")
                ModDatenbankCalnovia.resetDatenbanken()
                Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
                Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(daten, module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
                felder(1).SetValue(Nothing, module_)
                felder(2).SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
                ModPVscout.g_projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    generator.setAktiv()
                    generator.rbpFlachdach.Checked = True
                    generator.NumericUpDownDachlaenge.Value = 12
                    generator.NumericUpDownDachbreite.Value = 8
                    generator.setDeaktiv()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    ' wie die Schritte "Dachhaken" und "Benutzermodule" die Dialoge öffnen (AK1Test)
                    Using dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Calnovia)().Single()
                        dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID
                        CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                        ModPVscout.removeHandlerToWindowsForm(dialog)
                    End Using
                    Using dialog As New FrmAuswahlModul(hauptfenster, False)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        dialog.comboModultyp.SelectedItem = dialog.comboModultyp.Items.OfType(Of Galnelio.Artikel.PVModul)().First(Function(m) m.Pmpp_W = 400)
                        CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                        ModPVscout.removeHandlerToWindowsForm(dialog)
                    End Using
                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemModulAddQuer.Enabled = True
                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemModulAddQuer.PerformClick()
                    X1Test.StatikBerechnen(hauptfenster)

                    Dim dach = ModPVscout.AktuelleDachzeichnung
                    Dim feld = Assert.Single(dach.ModulfeldInfoAluGrid)
                    Assert.Equal({6, 6}, {feld.PVModuleNebeneinander, feld.PVModuleUebereinander})
                    Dim plan = Assert.Single(Calnovia.Montagesysteme.AuflastBerechnungKonverter.getErgebnisAlugrid(dach, ModPVscout.g_projekt.Standort))
                    Assert.Equal({6, 6}, {plan.Farbnummern.GetLength(0), plan.Farbnummern.GetLength(1)})
                    Assert.Equal({3, 3, 0}, {plan.Farbnummern(0, 0), plan.Farbnummern(0, 5), plan.Farbnummern(3, 2)})
                    Dim zonen = plan.Zonen.ToList()
                    Assert.Equal({"a", "b", "c", "d"}, zonen.Select(Function(z) z.ZonenName).ToArray())
                    Dim wind As Double = 1.5 * Math.Cos(10 * Math.PI / 180) * 0.65 * 1.722 * 1.134 / 0.9
                    Assert.Equal(0.8 * wind - 21.5 / 101.97, zonen(0).AbhebendeLasten.Req_g, 4)
                    Assert.Equal(2.75 * wind - 21.5 / 101.97, zonen(3).AbhebendeLasten.Req_g, 4)

                    ModPVscout.g_projekt.Daecherliste.Clear()
                    ModPVscout.g_projekt.Daecherliste.Add(dach)
                    hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                    For Each l_Modul In dach.ListePVModule
                        l_Modul.IstVerschaltet = True
                    Next
                    hauptfenster.ShowUserCtrl("Stueckliste", False)
                    Dim zeilen = CType(hauptfenster.AktivesModul, GUI.Warenkorb.UserStueckliste).lvListe.Items.Cast(Of ListViewItem)().ToDictionary(Function(z) z.SubItems(1).Text)
                    Assert.Equal(dach.BedarfsListe.AnzahlMittelklemmen_St.ToString(), zeilen("AG-MA10").SubItems(4).Text)
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
                ModDatenbankCalnovia.resetDatenbanken()
                For i As Integer = 0 To felder.Length - 1
                    felder(i).SetValue(Nothing, vorher(i))
                Next
                If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
            End Try
        End Using
    End Sub

End Class
