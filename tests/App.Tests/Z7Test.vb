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
    ''' Plant wie der Anwender bis zur Seite Verkabelung (X17Test.plane, mit p_Standort an einem Standort, dessen
    ''' Klimadatei im Standortordner liegt): Ergebnis zeigen, die zweite Alternative übernehmen, Verkabelung zeigen;
    ''' dann prüft p_Pruefe.
    ''' </summary>
    Friend Shared Sub planeBisVerkabelung(ByVal p_Standort As Boolean, ByVal p_Pruefe As Action(Of FrmMain))
        X17Test.plane(p_Standort,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                ' Planen > Alternativen: die zweite Alternative übernehmen; die Seite Verkabelung zeigt sie.
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim alternativen As GUI.Auslegung.UserAuslegungAlternative = X17Test.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Dim gezeigt As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), Kombination.DataList)
                hauptfenster.userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(alternativen, gezeigt(1))
                hauptfenster.ShowUserCtrl("userVerkabelung1", False)
                p_Pruefe(hauptfenster)
            End Sub)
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
