Imports Xunit

''' <summary>
''' Issue 13: das Calnovia AluGrid auf dem Flachdach und sein Ballastplan, wie der Ausdruck
''' (PrintRangeALUGrid) ihn über AuflastBerechnungKonverter aus der Auflastberechnung 009 holt.
''' </summary>
Public Class Y13Test

    ''' <summary>
    ''' Das AluGrid, im Rahmen für ein Kiesdach gewählt (Sonneneinfallswinkel 20°, wie ihn das Feld
    ''' des Rahmens für Flachdächer setzt), legt seine Schienen (wie X13GestellsystemTest); das
    ''' Modulfeld des Dachs (4 Module nebeneinander, 1 Reihe, wie ein gespeichertes Projekt es unter
    ''' "Alucraster" hält) gibt einen Ballastplan: Zonen a bis d, ein Farbfeld je Modul.
    ''' Standort Deutschland-Vorgabe, Windzone 2: q = 0,65 kN/m² (GestellsystemHerstellerTest);
    ''' Modul 600 x 400 mm = 0,24 m², ohne Gewicht; Aufständerung 10°.
    ''' Zone a: cpe -0,8; Req_g = 1,5 * 0,8 * cos 10° * 0,65 * 0,24 / 0,9 = 0,20484 kN.
    ''' Zone d: cpe -2,75; Req_g = 1,5 * 2,75 * cos 10° * 0,65 * 0,24 / 0,9 = 0,70414 kN.
    ''' </summary>
    <Fact>
    Public Sub AluGrid_auf_dem_Flachdach_gibt_seinen_Ballastplan()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "Y13Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
            Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(datenbank)
            Dim quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.File.Exists(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Calnovia_Unterkonstruktion.dat"))
                quelle = quelle.Parent
            Loop
            IO.File.Copy(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Calnovia_Unterkonstruktion.dat"), datenbank & "Datenbank_Calnovia_Unterkonstruktion.dat")
            ModDatenbankCalnovia.resetDatenbanken()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort(String.Empty)
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.g_projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2

            Dim basis As New PVscout.BaseGestellsystem.Calnovia()
            basis.SonnenEinfallwinkel_grad = 20
            Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
            Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf, True).Count)
            Dim dach = ModPVscout.getAktuellesDach()
            dach.ModulfeldInfoAluGrid.Add(New Galnelio.Dachzeichnung.Data.Modulfield With {.PVModuleNebeneinander = 4, .PVModuleUebereinander = 1})

            Dim plan = Assert.Single(Calnovia.Montagesysteme.AuflastBerechnungKonverter.getErgebnisAlugrid(dach, ModPVscout.g_projekt.Standort))

            Dim zonen = plan.Zonen.ToList()
            Assert.Equal({"a", "b", "c", "d"}, zonen.Select(Function(z) z.ZonenName).ToArray())
            Assert.Equal(0.20484, zonen(0).AbhebendeLasten.Req_g, 5)
            Assert.Equal(0.70414, zonen(3).AbhebendeLasten.Req_g, 5)
            Assert.Equal(1, plan.Farbnummern.GetLength(0))
            Assert.Equal(4, plan.Farbnummern.GetLength(1))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
            ModDatenbankCalnovia.resetDatenbanken()
            ModPVscout.g_projekt = vorherProjekt
            If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
        End Try
    End Sub

End Class
