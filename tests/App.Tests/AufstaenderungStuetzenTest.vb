Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Aufständerungen (Modus AufstaenderungBerechnenAlt) auf dem Flachdach 12 m x 8 m, wie auf dem Bildschirm: im Schritt
''' "Dachhaken" das System gewählt und OK, Füllen aus dem Kontextmenü der Dachzeichnung, "Statik berechnen".
''' </summary>
Public Class AufstaenderungStuetzenTest

    ''' <summary>
    ''' Die Aufständerung des Rahmens (MelvaTo_OneFitsAll auf dem Flachdach): "Statik berechnen" stellt jede Modulreihe auf
    ''' ihre Stützen (Querschienen im Stützenabstand des Systems, erzeugeBodenschienenFrei), die Zeichnung zeigt sie, und ihre
    ''' Anzahl steht in der Bedarfsliste der Aufständerung (vorher zählte der Schritt nur Schienen, die es nicht gab).
    ''' </summary>
    <Fact>
    Public Sub Statik_stellt_die_Modulreihen_auf_Stuetzen()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)(True, Sub(dialog)
                                                                                  End Sub,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of PVscout.Gestellsystem.AufstaenderungMelvaTo)(dach.Gestellsystem)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim stuetzen = seite.Roof1.RoofElemente1.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene)
                Assert.NotEmpty(stuetzen)
                Assert.Equal(stuetzen.Count, dach.BedarfsListeAufstaenderung.AnzahlAufstaenderungsStuetzen_St)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Aufständerung des Rahmens, Seite Stückliste mit verschalteten Modulen, mit der mitgelieferten Stütze
    ''' (Datenbank_Stuetzen.dat): je Stütze der Bedarfsliste eine Stütze (die Stückliste las die Bedarfsliste des Dachs, die
    ''' Statik schrieb die Stützen in eine eigene, und die Liste hatte keine Zeile des Gestells).
    ''' </summary>
    <Fact>
    Public Sub Stueckliste_hat_die_Stuetzen()
        Dim l_Ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "AS1Test_" & Guid.NewGuid().ToString("N"))
        Dim l_PfadVorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Ordner)
            IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
            IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank", "Datenbank_Stuetzen.dat"),
                         ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar() & "Datenbank_Stuetzen.dat")
            ModPVscout.getStuetzenDatabase().Clear()
            ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)(True, Sub(dialog)
                                                                                      End Sub,
                Sub(hauptfenster, seite, dach)
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.True(dach.BedarfsListe.AnzahlAufstaenderungsStuetzen_St > 0)
                    Assert.Equal(dach.BedarfsListe.AnzahlAufstaenderungsStuetzen_St.ToString(), zeilen("Stuetze").SubItems(4).Text)
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_PfadVorher)
            ModPVscout.getStuetzenDatabase().Clear()
            If IO.Directory.Exists(l_Ordner) Then IO.Directory.Delete(l_Ordner, True)
        End Try
    End Sub

End Class
