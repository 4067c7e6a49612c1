Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 12 (z1): das Dach, das beim Verlassen der Seite "Spitzenleistung" aus ihren Eingaben entsteht, und die Seite
''' "Dachmaße", die es zeigt.
''' </summary>
Public Class Z1Test

    ''' <summary>
    ''' Die Seite "Spitzenleistung" verlassen (setDeaktiv, wie die Navigation): der Leser der Seite (ModPVscout.2,
    ''' LeseGeneratorDatenVonGeneratorDatenGui) legt das gewählte Dach mit seinen Eckpunkten im Projekt an; vorher war er
    ''' nicht im Build und an nichts gehängt, und die Seite "Dachmaße" blieb leer.
    ''' Walmdach mit seinen Vorgaben a = 15 m, b = 5 m, c = 20 m: ein Trapez der Höhe
    ''' h = Wurzel(5000² - ((20000 - 15000) / 2)²) = Wurzel(25000000 - 6250000) = 4330 mm.
    ''' </summary>
    <Fact>
    Public Sub Generatordaten_Verlassen_legt_das_Dach_an()
        ' Uebernehmen wählt das neue Dach (SelektiertesDachID, ein Wert des Moduls): nach dem Test wieder der alte
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New W18Start()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    seite.setAktiv()
                    seite.rbpWalmdach.Checked = True
                    seite.setDeaktiv()

                    Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.AktuelleDachzeichnung
                    Assert.Equal(Galnelio.Typ.Dachart.WALMDACH, dach.Dachart)
                    Dim ecken As PointF() = dach.ListeDachEckpunkte.Select(Function(p) p.DirektePosition_mm).ToArray()
                    Assert.Equal(4, ecken.Length)
                    Assert.Equal(20000.0F, ecken.Max(Function(p) p.X) - ecken.Min(Function(p) p.X))
                    Assert.Equal(4330.0F, ecken.Max(Function(p) p.Y) - ecken.Min(Function(p) p.Y), 0)

                    ' die Seite "Dachmaße" zeigt das gewählte Dach (beim Wechsel liest die Seite "Spitzenleistung" es noch einmal)
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim dachseite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    Assert.Same(ModPVscout.AktuelleDachzeichnung, dachseite.Roof1.DatenZeichnung)
                    Assert.Equal(Galnelio.Typ.Dachart.WALMDACH, dachseite.Roof1.DatenZeichnung.Dachart)
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

End Class
