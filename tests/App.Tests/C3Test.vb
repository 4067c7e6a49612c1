Imports System.Reflection
Imports Xunit

''' <summary>
''' Planen > Strangverschaltung für ein Dach mit 20 Modulen zu 400 W, nach der Auslegung (wie X17Test):
''' die Seite holt beim Zeigen ihre Daten über das Hauptfenster (FrmMain.eventGeneratorDatenHolen,
''' ModPVscout) und verschaltet ein noch unverschaltetes Dach mit der Kombination des Projekts; ihre Zeichnung liest das Dach mit
''' seinen Strängen ein.
''' </summary>
Public Class C3Test

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    <Fact>
    Public Sub Strangverschaltung_zeigt_das_Dach_mit_seinen_Straengen()
        Dim ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "C3Test_" & Guid.NewGuid().ToString("N"))
        Dim vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim feld As FieldInfo = GetType(ModPVscout).GetField("m_neueKombis", c_Flags)
        Dim arbeiter As PropertyInfo = GetType(ModPVscout).GetProperty("m_auslegungsBackgroundWorker", c_Flags)
        Dim arbeiterVorher As Object = arbeiter.GetValue(Nothing)
        Dim dachFeld As FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", c_Flags)
        Dim dachVorher As Object = dachFeld.GetValue(Nothing)
        Using l_Start As New W18Start()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(datenbank)
                Y17Test.kopiere("Datenbank_Wechselrichter.dat", datenbank)
                ModPVscout.reloadWRDatenbank()

                Dim modul As New Galnelio.Artikel.PVModul()
                modul.Artikelnummer = "PV-400"
                modul.Pmpp_W = 400D
                modul.Uoc_V = 37D
                modul.Umpp_V = 31D
                modul.Isc_A = 13.7D
                modul.Impp_A = 12.9D
                modul.TK_Uoc_VproK = -0.0999D
                modul.TK_Isc_AproK = 0.00685D
                modul.UmaxSystem_V = 1000D
                modul.Laenge_mm = 1722D
                modul.Breite_mm = 1134D

                ModPVscout.g_projekt = New Projekt()
                Dim dach As New Global.PVscout.Dachzeichnung.DatenDachzeichnung()
                dach.ID = 0
                dach.PVModul = modul
                dach.Ausrichtung_grad = 180
                dach.DachNeigung_grad = 30
                dach.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New Drawing.PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New Drawing.PointF(12000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New Drawing.PointF(12000, 4000)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New Drawing.PointF(0, 4000))}
                For i As Integer = 0 To 19
                    Dim x As Single = CSng((i Mod 10) * 1.134)
                    Dim y As Single = CSng((i \ 10) * 1.722)
                    Dim m As New Galnelio.Dachzeichnung.Data.PVModul()
                    m.ID = i + 1
                    m.ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {New Drawing.PointF(x, y), New Drawing.PointF(x + 1.134F, y), New Drawing.PointF(x + 1.134F, y + 1.722F), New Drawing.PointF(x, y + 1.722F)}
                    dach.ListePVModule.Add(m)
                Next
                Dim daecher As New DaecherListe()
                daecher.Add(dach)
                ModPVscout.g_projekt.Daecherliste = daecher
                ModPVscout.setzeSelektiertesDachID(dach.ID)

                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                    Dim filter As GUI.Auslegung.UserFilterWechselrichter = X17Test.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("setWechselrichterListe", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(filter, New Object() {ModPVscout.getWechselrichterDatabase().ToArray()})
                    Dim knopf As Object = GetType(GUI.Auslegung.UserFilterWechselrichter).GetProperty("buAuslegungStarten", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(filter)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("buAuslegungStarten_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(filter, New Object() {knopf, EventArgs.Empty})
                    Dim worker As System.ComponentModel.BackgroundWorker = CType(arbeiter.GetValue(Nothing), System.ComponentModel.BackgroundWorker)
                    Dim ende As Date = Date.Now.AddSeconds(60)
                    Do While worker.IsBusy AndAlso Date.Now < ende
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(50)
                    Loop
                    For i As Integer = 1 To 20
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(20)
                    Next
                    hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                    Assert.Equal(0, dach.getAnzahlModuleVerschaltet())

                    hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                    Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                    Assert.Same(dach, seite.Roof1.DatenZeichnung)
                    Assert.All(dach.ListePVModule, Sub(m) Assert.True(m.StrangNummerFortlaufend > 0))
                    ' die Zeichnung der Seite hat das Dach mit seinen 20 Modulen und ihren Strängen eingelesen
                    Assert.Equal(20, seite.Roof1.RoofElemente1.ListePVModule.Count)
                    Assert.All(seite.Roof1.RoofElemente1.ListePVModule, Sub(m) Assert.True(m.StrangNummerFortlaufend > 0))
                End Using
            Finally
                feld.SetValue(Nothing, Nothing)
                arbeiter.SetValue(Nothing, arbeiterVorher)
                dachFeld.SetValue(Nothing, dachVorher)
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorher)
                ModPVscout.reloadWRDatenbank()
                If System.IO.Directory.Exists(ordner) Then System.IO.Directory.Delete(ordner, True)
            End Try
        End Using
    End Sub

End Class
