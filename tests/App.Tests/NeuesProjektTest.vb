Imports System.Drawing
Imports Xunit

''' <summary>
''' Ein neues Projekt (Datei > Neu) hat seinen Standort, bevor der Schritt "Standort" geöffnet wird.
''' </summary>
Public Class NeuesProjektTest
    ''' <summary>
    ''' Datei > Neu, dann die Seite "Spitzenleistung": ohne Standort warf ihr schreibeWerteAufGui (Standort.Land)
    ''' vor dem Anhängen der Dachart-Handler, der Klick auf das Walmdach setzte keine Maße und das Verlassen der Seite
    ''' legte ein Dach von 1 m an. Walmdach mit seinen Vorgaben: c = 20 m breit (wie SpitzenleistungTest).
    ''' </summary>
    <Fact>
    Public Sub Neues_Projekt_hat_einen_Standort_und_die_Dachart_setzt_ihre_Masse()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.mIDateiProjektNeu.PerformClick()
                    Assert.NotNull(ModPVscout.g_projekt.Standort)

                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    seite.setAktiv()
                    seite.rbpWalmdach.Checked = True
                    seite.setDeaktiv()

                    Dim ecken As PointF() = ModPVscout.AktuelleDachzeichnung.ListeDachEckpunkte.Select(Function(p) p.DirektePosition_mm).ToArray()
                    Assert.Equal(20000.0F, ecken.Max(Function(p) p.X) - ecken.Min(Function(p) p.X))
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Die Projektnummer eines neuen Projekts kommt aus Wochentag und Uhrzeit seiner Erstellung: zwei Projekte, am
    ''' selben Sonntag eine Stunde auseinander angelegt, bekommen verschiedene Nummern, und keine ist 0.
    ''' </summary>
    <Fact>
    Public Sub Projektnummern_eines_Sonntags_sind_verschieden()
        Using l_Start As New Programmstart()
            Dim nummer As Reflection.MethodInfo = GetType(Projekt).GetMethod("getMilliseconds", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim projekt As New Projekt()
            Dim mittags As Integer = CInt(nummer.Invoke(projekt, New Object() {New Date(2026, 12, 20, 12, 0, 0)}))
            Dim spaeter As Integer = CInt(nummer.Invoke(projekt, New Object() {New Date(2026, 12, 20, 13, 0, 0)}))
            Assert.NotEqual(0, mittags)
            Assert.NotEqual(mittags, spaeter)
        End Using
    End Sub

End Class
