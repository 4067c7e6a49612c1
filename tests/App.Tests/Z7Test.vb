Imports System.Collections
Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Verkabelung in der Reihenfolge des Anwenders (20 Module zu 400 W auf einem Dach, wie Y17Test):
''' Auslegung starten, Ergebnis zeigen, Seite Verkabelung zeigen, dann der Klick auf die Strecke
''' Wechselrichter - PV-Module: das Hauptfenster gibt ihn an ModPVscout.55, das die passenden Kabel
''' und ihre Verluste je Meter an die Zeile zurückgibt (hier an die Prüfung statt an den Dialog).
''' </summary>
Public Class Z7Test

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    ''' <summary>
    ''' Plant wie der Anwender bis zur Seite Verkabelung (mit p_Standort an einem Standort, dessen
    ''' Klimadatei im Standortordner liegt) und prüft dann mit p_Pruefe.
    ''' </summary>
    Friend Shared Sub planeBisVerkabelung(ByVal p_Standort As Boolean, ByVal p_Pruefe As Action(Of FrmMain))
        Dim ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Z7Test_" & Guid.NewGuid().ToString("N"))
        Dim vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim feld As FieldInfo = GetType(ModPVscout).GetField("m_neueKombis", c_Flags)
        Dim arbeiter As PropertyInfo = GetType(ModPVscout).GetProperty("m_auslegungsBackgroundWorker", c_Flags)
        Dim arbeiterVorher As Object = arbeiter.GetValue(Nothing)
        Dim dachFeld As FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", c_Flags)
        Dim dachVorher As Object = dachFeld.GetValue(Nothing)
        Dim kabelDb As FieldInfo = GetType(ModPVscout).GetField("Database_KabelStrecken", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static)
        Dim pfadFeld As FieldInfo = GetType(Galnelio.StandortListe).GetField("s_PfadStandorteInklSlash", c_Flags)
        Dim pfadVorher As Object = pfadFeld.GetValue(Nothing)
        Using l_Start As New W18Start()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(datenbank)
                Y17Test.kopiere("Datenbank_Wechselrichter.dat", datenbank)
                Y17Test.kopiere("Datenbank_KabelStrecke.dat", datenbank)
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
                    Dim seite As GUI.Auslegung.UserFilterWechselrichter = X17Test.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("setWechselrichterListe", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(seite, New Object() {ModPVscout.getWechselrichterDatabase().ToArray()})
                    Dim knopf As Object = GetType(GUI.Auslegung.UserFilterWechselrichter).GetProperty("buAuslegungStarten", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(seite)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("buAuslegungStarten_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite, New Object() {knopf, EventArgs.Empty})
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
                    ' Planen > Alternativen: die zweite Alternative übernehmen; die Seite Verkabelung zeigt sie.
                    hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                    Dim alternativen As GUI.Auslegung.UserAuslegungAlternative = X17Test.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                    Dim gezeigt As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), Kombination.DataList)
                    hauptfenster.userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(alternativen, gezeigt(1))
                    hauptfenster.ShowUserCtrl("userVerkabelung1", False)
                    p_Pruefe(hauptfenster)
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
    Public Sub Kabelverluste_der_Strecke_Wechselrichter_PV_ohne_Standortdaten()
        planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                    Dim zeile As GUI.Auslegung.UserVerkabelungitem = X17Test.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                    Assert.NotNull(zeile)

                    ' Ohne Standort hat das Projekt keine Klimadaten (getTemperatrurarray gibt Nothing).
                    Dim kabel As List(Of Galnelio.Auslegung.Verkabelung.Strecke) = Nothing
                    Dim verluste As Dictionary(Of Integer, List(Of Double)) = Nothing
                    Dim spannungsabfall As Dictionary(Of Integer, List(Of Double)) = Nothing
                    Dim ver As Verschaltung = Nothing
                    Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                        Sub(u, k, liste, s, e, modulVerluste, kabelVerluste, v)
                            kabel = k
                            verluste = kabelVerluste
                            spannungsabfall = modulVerluste
                            ver = v
                        End Sub)
                    hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)

                    ' Der Wechselrichter nimmt 2,5..6 mm², das Modul jeden Querschnitt: vom Solarkabel
                    ' 4/6/10/16 mm² passen 4 und 6 mm².
                    Assert.NotNull(kabel)
                    Assert.Equal(New Decimal() {4D, 6D}, kabel.Select(Function(k) k.getQuerschnitt()).OrderBy(Function(q) q).ToArray())
                    ' Je MPP-Tracker der ersten Verschaltung und je Kabel der Verlust je Meter Strecke in % der
                    ' Strangleistung, I·R/U: R = 2·1 m/(A·56 m/(Ω·mm²)), I = 12,9 A, U = 12 Module · 31 V = 372 V.
                    ' 4 mm²: 12,9 · 0,0089286 / 372 · 100 = 0,030962 %; 6 mm²: 12,9 · 0,0059524 / 372 · 100 = 0,020641 %.
                    ' Tracker 2 trägt keinen Strang: kein Verlust.
                    Assert.Equal(12, ver.getModuleProStringAmMPPT(0))
                    Dim vier As Integer = kabel.FindIndex(Function(k) k.getQuerschnitt() = 4D)
                    Dim sechs As Integer = kabel.FindIndex(Function(k) k.getQuerschnitt() = 6D)
                    Assert.Equal(New Integer() {0, 1}, verluste.Keys.ToArray())
                    Assert.Equal(0.030962, verluste(0)(vier), 6)
                    Assert.Equal(0.020641, verluste(0)(sechs), 6)
                    Assert.Equal(New Double() {0, 0}, verluste(1).ToArray())
                    ' Der Spannungsfall je Meter als Anteil der Strangspannung (der Dialog nimmt ihn mal Länge
                    ' mal 100 und färbt über 1 % rot): derselbe Wert ohne den Faktor 100, 10 m 4 mm² also 0,31 %.
                    Assert.Equal(0.00030962, spannungsabfall(0)(vier), 8)
                    Assert.Equal(0.00020641, spannungsabfall(0)(sechs), 8)
            End Sub)
    End Sub

    ''' <summary>
    ''' Mit Standort: die Häufigkeiten der Einstrahlung, die getEinstrahlungsHaeufigkeitenarray je Dach
    ''' liefert, findet die Ertragsrechnung unter Neigung|Ausrichtung ("30|180", wie die Temperaturen).
    ''' </summary>
    <Fact>
    Public Sub Ertrag_findet_die_Einstrahlung_des_Standorts()
        planeBisVerkabelung(True,
            Sub(hauptfenster As FrmMain)
                Dim einstrahlung As Dictionary(Of String, List(Of Integer)) = ModPVscout.getEinstrahlungsHaeufigkeitenarray()
                Dim temperaturen As Dictionary(Of String, List(Of Double)) = ModPVscout.getTemperatrurarray()
                Assert.Equal(New String() {"30|180"}, einstrahlung.Keys.ToArray())
                Assert.Equal(New String() {"30|180"}, temperaturen.Keys.ToArray())
                Assert.Equal(New Integer() {500, 300, 200, 0}, einstrahlung("30|180").Take(4).ToArray())
                ' Der Schlüssel, unter dem die Ertragsrechnung (ErtragsberechnungHaufigkeiten) je MPP-Tracker
                ' der gewählten Verschaltung nachschlägt.
                Dim ver As Verschaltung = ModPVscout.g_projekt.Kombination(0).getVerschaltungen(False)(0)
                Assert.True(einstrahlung.ContainsKey(CStr(ver.getNeigungAnMPPT(0)) & "|" & CStr(ver.getAusrichtungAnMPPT(0))))
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Seite Verkabelung zeigt ihre Zeilen: sie liegen in ihrer eigenen Gruppe (grpVerkabelung), an der Stelle, an
    ''' der die Auslegungsseite, von der sie erbt, ihre Ergebnisgruppe hat; und das Zeigen auf die Strecke Wechselrichter -
    ''' PV-Module (Kontextmenü der Zeile, Verkabelung > Kabelstrecke 1) rahmt die Strecke in ihren Bildern, die drawBorder
    ''' als Image liest (am Generatorende fehlte es, und jedes Zeigen endete in einer Fehlermeldung).
    ''' </summary>
    <Fact>
    Public Sub Seite_Verkabelung_zeigt_ihre_Zeilen()
        planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                Dim seite As GUI.Auslegung.UserVerkabelung = X17Test.finde(Of GUI.Auslegung.UserVerkabelung)(hauptfenster)
                Assert.True(seite.grpVerkabelung.Visible)
                Assert.False(seite.GroupBoxAuslegung.Visible)
                Dim zeile As GUI.Auslegung.UserVerkabelungitem = X17Test.finde(Of GUI.Auslegung.UserVerkabelungitem)(seite.grpVerkabelung)
                Assert.NotNull(zeile)
                Assert.NotNull(zeile.picStufe01.Image)
                Assert.NotNull(zeile.picStufe45.Image)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Schritte unter Planen (ModPVscout.buildNavigation), wie ein Klick auf sie das Hauptfenster ihre Seite
    ''' zeigen lässt (ShowUserCtrl mit dem Bildschirmnamen des Schritts): WR Anpassung die Filterseite, Auswahl
    ''' das Ergebnis der Auslegung, Modulauswahl die Alternativen, dann Strangverschaltung, Kabelübersicht und
    ''' AC-Anschlussplan.
    ''' </summary>
    <Fact>
    Public Sub Schritte_unter_Planen_zeigen_ihre_Seite()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                Dim liste As Hashtable = DirectCast(GetType(ModPVscout).GetField("navigationsItemListe", c_Flags).GetValue(Nothing), Hashtable)
                Dim seiten As New Dictionary(Of ModPVscout.MenuePunkt, Type) From {
                    {ModPVscout.MenuePunkt.AuslegungWRFilter, GetType(GUI.Auslegung.UserFilterWechselrichter)},
                    {ModPVscout.MenuePunkt.AuslegungErgebnis, GetType(GUI.Auslegung.UserAuslegung)},
                    {ModPVscout.MenuePunkt.AuslegungAlternativen, GetType(GUI.Auslegung.UserAuslegungAlternative)},
                    {ModPVscout.MenuePunkt.AuslegungStrangverschaltung, GetType(GUI.Auslegung.UserStrangverschaltung)},
                    {ModPVscout.MenuePunkt.Verkabelung, GetType(GUI.Auslegung.UserVerkabelung)},
                    {ModPVscout.MenuePunkt.ACAnschlussplan, GetType(GUI.ACAnschlussplan.UserACAnschlussplan)}}
                For Each schritt In seiten
                    hauptfenster.ShowUserCtrl(DirectCast(liste(schritt.Key), FirmenEinstellungen.NavigationsItem).ctrlName, False)
                    Assert.Equal(schritt.Value, hauptfenster.AktivesModul.GetType())
                Next
            End Using
        End Using
    End Sub

End Class
