Imports System.Reflection
Imports Xunit
Imports System.Collections
Imports Galnelio.Auslegung

''' <summary>
''' Die Auslegung, wie der Anwender sie startet: Planen > WR Anpassung und Start.
''' </summary>
Public Class AuslegungStartenTest
    ' Planen nach BG1: die Seite WR Anpassung, wie das Hauptfenster sie anlegt (UserMainFrame) und zeigt.
    ''' <summary>
    ''' Planen > WR Anpassung für 20 Module zu 400 W (VerkabelungTest): setAktiv schreibt den Filter in die Seite (die Liste der
    ''' DC-Optimierer, die Zelltechnologie der Module) und zeigt die mitgelieferten Wechselrichter.
    ''' </summary>
    <Fact>
    Public Sub WR_Anpassung_zeigt_Filter_und_Wechselrichter()
        VerkabelungTest.planeBisVerkabelung(True,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                Dim seite As GUI.Auslegung.UserFilterWechselrichter = AuslegungStartenTest.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                seite.setAktiv()
                Assert.Equal(4, seite.comboDCOptimizer.Items.Count)
                Assert.Equal(3, seite.lvListe.Items.Count)
            End Sub)
    End Sub

    ' Die Auslegung, wie der Anwender sie startet: Planen > WR Anpassung (UserFilterWechselrichter, die
    ' mitgelieferten Wechselrichter angehakt), Knopf Start, über das Hauptfenster an ModPVscout.38
    ' (g_dlgMain_eventUserFilterWechselrichterStartBerechnungDerKominationen) und den Hintergrundprozess
    ' (ModPVscout.44 auslegungsBackgroundWorker_DoWork), für ein Projekt mit einem Dach, auf dem 20
    ' Module zu 400 W liegen. Die fünf Kombinationen rechnet WechselrichterAuslegungTest von Hand nach.

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    Friend Shared Function finde(Of T As System.Windows.Forms.Control)(ByVal p_Control As System.Windows.Forms.Control) As T
        For Each c As System.Windows.Forms.Control In p_Control.Controls
            If TypeOf c Is T Then Return CType(c, T)
            Dim gefunden As T = finde(Of T)(c)
            If gefunden IsNot Nothing Then Return gefunden
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Wartet, bis der Hintergrundprozess der gestarteten Auslegung fertig ist, höchstens 60 s.
    ''' </summary>
    Friend Shared Sub warteAufAuslegung()
        Dim worker As System.ComponentModel.BackgroundWorker = CType(GetType(ModPVscout).GetProperty("m_auslegungsBackgroundWorker", c_Flags).GetValue(Nothing), System.ComponentModel.BackgroundWorker)
        Dim ende As Date = Date.Now.AddSeconds(60)
        Do While worker.IsBusy AndAlso Date.Now < ende
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Plant wie der Anwender bis zum Ende der Auslegung: ein Projekt mit einem Dach (Umriss 12 m x 4 m), auf dem 20 Module
    ''' zu 400 W in zwei Reihen zu zehn hochkant liegen (1,134 m breit, 1,722 m hoch, von links unten), mit p_Standort an
    ''' einem Standort, dessen Klimadatei im Standortordner liegt; Planen > WR Anpassung mit den mitgelieferten
    ''' Wechselrichtern, Start, bis der Hintergrundprozess fertig ist. Dann prüft p_Pruefe mit Hauptfenster und Dach.
    ''' </summary>
    Friend Shared Sub plane(ByVal p_Standort As Boolean, ByVal p_Pruefe As Action(Of FrmMain, PVscout.Dachzeichnung.DatenDachzeichnung))
        Dim ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "X17Test_" & Guid.NewGuid().ToString("N"))
        Dim vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim feld As FieldInfo = GetType(ModPVscout).GetField("m_neueKombis", c_Flags)
        Dim arbeiter As PropertyInfo = GetType(ModPVscout).GetProperty("m_auslegungsBackgroundWorker", c_Flags)
        Dim arbeiterVorher As Object = arbeiter.GetValue(Nothing)
        Dim dachFeld As FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", c_Flags)
        Dim dachVorher As Object = dachFeld.GetValue(Nothing)
        Dim kabelDb As FieldInfo = GetType(ModPVscout).GetField("Database_KabelStrecken", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static)
        Dim pfadFeld As FieldInfo = GetType(Galnelio.StandortListe).GetField("s_PfadStandorteInklSlash", c_Flags)
        Dim pfadVorher As Object = pfadFeld.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(datenbank)
                AlternativenTest.kopiere("Datenbank_Wechselrichter.dat", datenbank)
                AlternativenTest.kopiere("Datenbank_KabelStrecke.dat", datenbank)
                ModPVscout.reloadWRDatenbank()
                kabelDb.SetValue(Nothing, Nothing)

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
                If p_Standort Then
                    ' Klimadatei Typ 0002 im Klartext: Kennung, 12 Kopfzeilen, je Einstrahlungsklasse eine
                    ' Zeile mit den Häufigkeiten je Azimut- und Neigungsspalte (0 bis 164) und der
                    ' mittleren Modultemperatur in Spalte 165; eine Leerzeile beendet die Klassen.
                    Dim standorte As String = System.IO.Path.Combine(ordner, "Standorte") & System.IO.Path.DirectorySeparatorChar
                    System.IO.Directory.CreateDirectory(standorte)
                    Dim zeilen As New List(Of String) From {"0002"}
                    For i As Integer = 1 To 12
                        zeilen.Add("Kopf " & i)
                    Next
                    For Each haeufigkeit As Integer In New Integer() {500, 300, 200}
                        zeilen.Add(String.Join(";", Enumerable.Repeat(haeufigkeit.ToString(), 165)) & ";25")
                    Next
                    zeilen.Add("")
                    System.IO.File.WriteAllLines(standorte & "Z7Ort.mdb1", zeilen)
                    pfadFeld.SetValue(Nothing, standorte)
                    ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort(standorte, "Z7Ort")
                End If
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
                    Dim seite As GUI.Auslegung.UserFilterWechselrichter = finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    ' setAktiv füllt die Liste so, liest aber vorher den Standort des Projekts, den ein
                    ' neues Projekt ohne mitgelieferte Standorte nicht hat
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("setWechselrichterListe", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(seite, New Object() {ModPVscout.getWechselrichterDatabase().ToArray()})
                    Dim knopf As Object = GetType(GUI.Auslegung.UserFilterWechselrichter).GetProperty("buAuslegungStarten", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(seite)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("buAuslegungStarten_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite, New Object() {knopf, EventArgs.Empty})
                    warteAufAuslegung()
                    For i As Integer = 1 To 20
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(20)
                    Next
                    p_Pruefe(hauptfenster, dach)
                End Using
            Finally
                feld.SetValue(Nothing, Nothing)
                arbeiter.SetValue(Nothing, arbeiterVorher)
                kabelDb.SetValue(Nothing, Nothing)
                dachFeld.SetValue(Nothing, dachVorher)
                pfadFeld.SetValue(Nothing, pfadVorher)
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorher)
                ModPVscout.reloadWRDatenbank()
                If System.IO.Directory.Exists(ordner) Then System.IO.Directory.Delete(ordner, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Auslegung_fuer_ein_Dach_mit_20_Modulen()
        plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                Dim seite As GUI.Auslegung.UserFilterWechselrichter = finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                Dim wrListe As IEnumerable = CType(GetType(GUI.Auslegung.UserFilterWechselrichter).GetField("m_ListeWR", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(seite), IEnumerable)
                Dim anzahl As Integer = 0
                For Each item As System.Windows.Forms.ListViewItem In wrListe
                    If item.Checked Then anzahl += 1
                Next
                Assert.Equal(3, anzahl)
                Dim kombis As Kombination.DataList = CType(GetType(ModPVscout).GetField("m_neueKombis", c_Flags).GetValue(Nothing), Kombination.DataList)
                Assert.NotNull(kombis)
                Assert.Equal(5, kombis.getKombinationen().Count)
                Assert.Equal(5, ModPVscout.g_projekt.KombinationListe.getKombinationen().Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' Expertenauslegung für 6 der Module (erst 7 ergeben eine Kombination): keine Kombination, daher
    ''' rechnet die Auslegung die Modulvarianten 0 bis 7 des Dachs (Gestellsystem Calnovia, Platz für 20) und meldet
    ''' die Variante mit 7 Modulen. Vorher rechnete jeder Schritt die vorige Variante, die letzte (7) nie.
    ''' </summary>
    <Fact>
    Public Sub Expertenauslegung_rechnet_die_letzte_Modulvariante()
        plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                Dim geaendert As FieldInfo = GetType(ModPVscout).GetField("m_ModulvarianzGeaendertesDach", c_Flags)
                Dim experteVorher As Boolean = ModPVscout.g_SettingsApplication.isExperteAuslegung
                Try
                    dach.BaseGestellsystem = New PVscout.BaseGestellsystem.Calnovia()
                    dach.ListePVModule.RemoveRange(6, dach.ListePVModule.Count - 6)
                    ModPVscout.g_SettingsApplication.isExperteAuslegung = True
                    Dim seite As GUI.Auslegung.UserFilterWechselrichter = finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    seite.buAuslegungStarten_Click(seite.buAuslegungStarten, EventArgs.Empty)
                    warteAufAuslegung()
                    System.Windows.Forms.Application.DoEvents()
                    Dim variante As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo) = CType(geaendert.GetValue(Nothing), List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo))
                    Assert.NotNull(variante)
                    Assert.Equal(7, Assert.Single(variante).AnzahlModule)
                Finally
                    ModPVscout.g_SettingsApplication.isExperteAuslegung = experteVorher
                    geaendert.SetValue(Nothing, Nothing)
                    GetType(ModPVscout).GetField("m_ModulvarianzInitDach", c_Flags).SetValue(Nothing, Nothing)
                End Try
            End Sub)
    End Sub

End Class
