Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit
Imports System.Collections

''' <summary>
''' Planen > Verkabelung: Kabelstrecken, Kabeldialog, Längen, Spannungsfall und Verluste.
''' </summary>
Public Class VerkabelungTest
    ' Seite Verkabelung: die Kabelstrecken der Zeile stehen in ihrem Kontextmenü (Rechtsklick auf ein
    ' Stufenbild), und der Kabeldialog, den ihr Klick öffnet, entsteht mit den Spalten seiner Verluste.
    <Fact>
    Public Sub Kabelstrecke_im_Kontextmenue_und_Dialog_mit_Verlusten()
        Dim plane As MethodInfo = GetType(VerkabelungTest).GetMethod("planeBisVerkabelung", BindingFlags.NonPublic Or BindingFlags.Static)
        plane.Invoke(Nothing, New Object() {False, New Action(Of FrmMain)(
            Sub(hauptfenster As FrmMain)
                Dim zeile As GUI.Auslegung.UserVerkabelungitem = finde(hauptfenster)
                Assert.NotNull(zeile)
                Dim bild As System.Windows.Forms.PictureBox = zeile.Controls.OfType(Of System.Windows.Forms.PictureBox)().First()
                Dim gruppe As System.Windows.Forms.MenuItem = bild.ContextMenu.MenuItems(0)
                Assert.Equal("Ver&kabelung", gruppe.Text)
                Assert.True(gruppe.MenuItems(0).Visible)

                ' Der Klick gibt die Kabel an setzeGueltigeKabel, das damit den Dialog baut (hier ohne ShowDialog).
                Dim dialog As FrmVerkabelung = Nothing
                Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                    Sub(u, k, liste, s, e, modulVerluste, kabelVerluste, v)
                        dialog = New FrmVerkabelung(hauptfenster, u, k, liste, modulVerluste, kabelVerluste, v)
                    End Sub)
                hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)
                Try
                    ' Spannungsfall (Spalte 4, "L") und Energieverlust (Spalte 5, "Imax") stehen in der gezeigten Liste.
                    Dim liste As Galnelio.Controls.ListView = CType(GetType(FrmVerkabelung).GetProperty("lvStrings", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(dialog), Galnelio.Controls.ListView)
                    Assert.Equal(New String() {"", "", "T", "", "L", "Imax"}, liste.Columns.Cast(Of System.Windows.Forms.ColumnHeader)().Take(6).Select(Function(c) c.Text).ToArray())
                Finally
                    dialog.Dispose()
                End Try
            End Sub)})
    End Sub

    Private Shared Function finde(ByVal p_Control As System.Windows.Forms.Control) As GUI.Auslegung.UserVerkabelungitem
        For Each c As System.Windows.Forms.Control In p_Control.Controls
            If TypeOf c Is GUI.Auslegung.UserVerkabelungitem Then Return CType(c, GUI.Auslegung.UserVerkabelungitem)
            Dim gefunden As GUI.Auslegung.UserVerkabelungitem = finde(c)
            If gefunden IsNot Nothing Then Return gefunden
        Next
        Return Nothing
    End Function

    ' Seite Verkabelung (20 Module zu 400 W, wie VerkabelungTest): der Kabeldialog der Strecke Wechselrichter -
    ' PV-Module zeigt je Strecke aus Meterware eine Zeile (Länge frei, Querschnitt, Kabeltyp), die
    ' Steuerelemente in ihren Zellen.

    Private Shared Sub plane(ByVal p_Pruefe As Action(Of FrmMain))
        Dim plane As MethodInfo = GetType(VerkabelungTest).GetMethod("planeBisVerkabelung", BindingFlags.NonPublic Or BindingFlags.Static)
        plane.Invoke(Nothing, New Object() {False, p_Pruefe})
    End Sub

    <Fact>
    Public Sub Kabeldialog_zeigt_Zeilen_fuer_Meterware()
        plane(Sub(hauptfenster As FrmMain)
                  Dim zeile As GUI.Auslegung.UserVerkabelungitem = AuslegungStartenTest.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                  Dim dialog As FrmVerkabelung = Nothing
                  Dim strecken As Verkabelung.StreckeList = Nothing
                  Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                      Sub(u, k, liste, s, e, modulVerluste, kabelVerluste, v)
                          strecken = liste
                          dialog = New FrmVerkabelung(hauptfenster, u, k, liste, modulVerluste, kabelVerluste, v)
                      End Sub)
                  hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)
                  Try
                      Dim liste As Galnelio.Controls.ListView = dialog.lvKabelstrecken
                      Assert.Equal(strecken.Count, liste.Items.Count)
                      Assert.True(liste.Items.Count > 0)
                      ' Gezeigt steht die Länge (Meterware: ein Textfeld mit der Länge der Strecke) in ihrer Zelle.
                      dialog.Show()
                      For i As Integer = 1 To 10
                          System.Windows.Forms.Application.DoEvents()
                      Next
                      Dim laenge As System.Windows.Forms.Control = liste.GetEmbeddedControl(GUI.Auslegung.RESOURCES.GUI_CONST.txtEinfacheLaengeID & "0").Control
                      Assert.IsType(Of Galnelio.Controls.TextBoxMaskedLanguage)(laenge)
                      Assert.Equal("10", laenge.Text)
                      Assert.Equal(liste.Items(0).SubItems(1).Bounds.Location, laenge.Location)
                  Finally
                      dialog.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' Der Menüpunkt der Strecke öffnet den Dialog (ShowDialog); eine Länge von 25 m in der ersten
    ''' Zeile und OK schreiben die Strecken in die Verkabelung der gewählten Kombination.
    ''' </summary>
    <Fact>
    Public Sub Laenge_aus_dem_Dialog_steht_in_der_Verkabelung()
        plane(Sub(hauptfenster As FrmMain)
                  Dim zeile As GUI.Auslegung.UserVerkabelungitem = AuslegungStartenTest.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                  Dim bild As System.Windows.Forms.PictureBox = zeile.Controls.OfType(Of System.Windows.Forms.PictureBox)().First()
                  Dim zeit As New System.Windows.Forms.Timer With {.Interval = 200}
                  Dim okSichtbar As Boolean = False
                  AddHandler zeit.Tick,
                      Sub()
                          Dim dialog As FrmVerkabelung = System.Windows.Forms.Application.OpenForms.OfType(Of FrmVerkabelung)().FirstOrDefault()
                          If dialog Is Nothing Then Return
                          zeit.Stop()
                          dialog.lvKabelstrecken.GetEmbeddedControl(GUI.Auslegung.RESOURCES.GUI_CONST.txtEinfacheLaengeID & "0").Control.Text = "25"
                          Dim ok As System.Windows.Forms.Control = dialog.Controls.Find("buFrmBaseOk", True)(0)
                          okSichtbar = ok.Visible
                          CType(ok, System.Windows.Forms.IButtonControl).PerformClick()
                      End Sub
                  Dim vorher As Verkabelung.StreckeList = ModPVscout.g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(0).Verkabelung.KabelStreckeListeArr.getKabelStreckenMitStartIndex(Galnelio.Typ.PerepherieIndex.WR.getWert())
                  Dim querschnitt As Decimal = CType(vorher.getStrecke(0), Verkabelung.Strecke).getQuerschnitt()
                  zeit.Start()
                  bild.ContextMenu.MenuItems(0).MenuItems(0).PerformClick()
                  zeit.Dispose()
                  Dim strecken As Verkabelung.StreckeList = ModPVscout.g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(0).Verkabelung.KabelStreckeListeArr.getKabelStreckenMitStartIndex(Galnelio.Typ.PerepherieIndex.WR.getWert())
                  Assert.True(okSichtbar)
                  ' Eine neue Liste mit der Länge aus dem Dialog und dem Kabel der Auswahl (Querschnitt wie vorher).
                  Assert.NotSame(vorher, strecken)
                  Assert.Equal(vorher.Count, strecken.Count)
                  Assert.Equal(25.0, strecken.getStrecke(0).EinfacheLaenge_m)
                  Assert.Equal(querschnitt, CType(strecken.getStrecke(0), Verkabelung.Strecke).getQuerschnitt())
              End Sub)
    End Sub

    ' Kabeldialog der Strecke Wechselrichter - PV-Module (20 Module zu 400 W, wie VerkabelungTest): die Länge einer Strecke
    ' aus Meterware ins Feld ihrer Zeile geschrieben gibt der Zeile ihren Spannungsfall und ihre Verluste.

    ''' <summary>
    ''' Von Hand: Solarkabel 6 mm² (das der Standardverkabelung), R = 2 · L / (6 mm² · 56 m/(Ω·mm²)),
    ''' I = Impp 12,9 A, U = 12 Module · 31 V = 372 V. 20 m: R = 0,119048 Ω, I·R/U = 0,41 % (unter 1 %: schwarz);
    ''' 50 m: R = 0,297619 Ω, 1,03 % (über 1 %: rot). Ohne Klimadaten ist der Energieverlust derselbe Anteil.
    ''' </summary>
    <Fact>
    Public Sub Laenge_gibt_der_Zeile_Spannungsfall_und_Verluste()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                Dim zeile As GUI.Auslegung.UserVerkabelungitem = AuslegungStartenTest.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                Dim dialog As FrmVerkabelung = Nothing
                Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                    Sub(u, k, strecken, s, e, modulVerluste, kabelVerluste, v)
                        dialog = New FrmVerkabelung(hauptfenster, u, k, strecken, modulVerluste, kabelVerluste, v)
                    End Sub)
                hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)
                Try
                    dialog.Show()
                    System.Windows.Forms.Application.DoEvents()
                    Dim liste As Galnelio.Controls.ListView = dialog.lvKabelstrecken
                    Dim laenge As System.Windows.Forms.Control = liste.GetEmbeddedControl(GUI.Auslegung.RESOURCES.GUI_CONST.txtEinfacheLaengeID & "0").Control
                    Assert.Equal("6", liste.Items(0).SubItems(2).Text)

                    laenge.Text = "20"
                    Assert.Equal(0.41D, Decimal.Parse(liste.Items(0).SubItems(4).Text))
                    Assert.Equal(0.41D, Decimal.Parse(liste.Items(0).SubItems(5).Text))
                    Assert.Equal(Drawing.Color.Black, liste.Items(0).ForeColor)

                    laenge.Text = "50"
                    Assert.Equal(1.03D, Decimal.Parse(liste.Items(0).SubItems(4).Text))
                    Assert.Equal(Drawing.Color.Red, liste.Items(0).ForeColor)
                Finally
                    dialog.Dispose()
                End Try
            End Sub)
    End Sub

    ' Verkabelung in der Reihenfolge des Anwenders (20 Module zu 400 W auf einem Dach, wie AlternativenTest):
    ' Auslegung starten, Ergebnis zeigen, Seite Verkabelung zeigen, dann der Klick auf die Strecke
    ' Wechselrichter - PV-Module: das Hauptfenster gibt ihn an ModPVscout.55, das die passenden Kabel
    ' und ihre Verluste je Meter an die Zeile zurückgibt (hier an die Prüfung statt an den Dialog).

    Friend Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    ''' <summary>
    ''' Plant wie der Anwender bis zur Seite Verkabelung (AuslegungStartenTest.plane, mit p_Standort an einem Standort, dessen
    ''' Klimadatei im Standortordner liegt): Ergebnis zeigen, die zweite Alternative übernehmen, Verkabelung zeigen;
    ''' dann prüft p_Pruefe.
    ''' </summary>
    Friend Shared Sub planeBisVerkabelung(ByVal p_Standort As Boolean, ByVal p_Pruefe As Action(Of FrmMain))
        AuslegungStartenTest.plane(p_Standort,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                ' Planen > Alternativen: die zweite Alternative übernehmen; die Seite Verkabelung zeigt sie.
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim alternativen As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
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
                    Dim zeile As GUI.Auslegung.UserVerkabelungitem = AuslegungStartenTest.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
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
                Dim seite As GUI.Auslegung.UserVerkabelung = AuslegungStartenTest.finde(Of GUI.Auslegung.UserVerkabelung)(hauptfenster)
                Assert.True(seite.grpVerkabelung.Visible)
                Assert.False(seite.GroupBoxAuslegung.Visible)
                Dim zeile As GUI.Auslegung.UserVerkabelungitem = AuslegungStartenTest.finde(Of GUI.Auslegung.UserVerkabelungitem)(seite.grpVerkabelung)
                Assert.NotNull(zeile)
                Assert.NotNull(zeile.picStufe01.Image)
                Assert.NotNull(zeile.picStufe45.Image)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Standardstrecke zum Modulverteiler (ModPVscout.53, FindeKabelIndex) ist die letzte Strecke mit 16 mm², auch
    ''' wenn sie am Ende der Liste steht: bei 4, 6 und 16 mm² die dritte (vorher blieb der letzte Eintrag ungeprüft, und
    ''' die erste Strecke mit 4 mm² wurde zur Vorgabe).
    ''' </summary>
    <Fact>
    Public Sub Standardstrecke_zum_Modulverteiler_am_Ende_der_Liste()
        Dim strecken As New List(Of Verkabelung.Strecke)
        For Each querschnitt As Decimal In {4D, 6D, 16D}
            Dim kabel As New PVscout.Artikel.KabelStrecke()
            kabel.Nennquerschnitt_mm2 = querschnitt
            strecken.Add(New Verkabelung.Strecke(kabel, 10D, Galnelio.Typ.Stecker.STECKER, Galnelio.Typ.Strecke.METERWARE, Nothing, 1))
        Next
        Dim suche As MethodInfo = GetType(ModPVscout).GetMethod("FindeKabelIndex", BindingFlags.NonPublic Or BindingFlags.Static)
        Assert.Equal(2, CInt(suche.Invoke(Nothing, New Object() {strecken, Galnelio.Typ.PerepherieIndex.DCF, Galnelio.Typ.PerepherieIndex.MV1})))
    End Sub

End Class
