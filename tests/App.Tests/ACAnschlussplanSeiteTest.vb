Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Planen > AC-Anschlussplan: der Plan der Auslegung, seine Kabel und Querschnitte.
''' </summary>
Public Class ACAnschlussplanSeiteTest
    ' Planen > Modulauswahl (UserAuslegungAlternative) nach der Auslegung von 20 Modulen zu 400 W (VerkabelungTest):
    ' die Übersicht zeigt eine Zeile je gefundener Kombination, die der Anwender wählt und mit einem
    ' Doppelklick (oder Details) in der Ergebnisansicht öffnet.
    ''' <summary>
    ''' Planen > AC-Anschlussplan: die Seite zeigt die Steuerelemente ihres Designers unter den Namen ihres Codes, und
    ''' das Hauptfenster beantwortet ihre Frage nach den Projektwerten: ModPVscout.60 legt den Plan mit einem
    ''' Wechselrichter je Verschaltung der Auslegung an, jeder mit seinem Mindestquerschnitt und seiner Sicherung.
    ''' </summary>
    <Fact>
    Public Sub AC_Anschlussplan_legt_den_Plan_der_Auslegung_an()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                Assert.Same(seite.gbMain, seite.lvWechselrichter.Parent)
                Dim plan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = ModPVscout.g_projekt.ACAnschlussplan
                Assert.NotNull(plan)
                Assert.Equal(ModPVscout.g_projekt.Kombination(0).getVerschaltungen(False).Count, plan.m_arrACAnschlussplanWechselrichterItem.Count)
                For Each wr As Galnelio.ACAnschlussPlan.ItemWechselrichter In plan.m_arrACAnschlussplanWechselrichterItem
                    Assert.True(wr.Kabelquerschnitt_qmm > 0D)
                    ' die Sicherung, die zum Strom je Phase passt
                    Assert.True(wr.SicherungStufe > 0D AndAlso wr.SicherungStufe = wr.SicherungsstufeEmpfohlen)
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Sicherungsart der Hauptleitung (vor dem Zähler) auf der Seite gewählt: der Plan des Projekts hält sie, so
    ''' schreibt ihn das Speichern (vorher warf die Suche der gewählten Art, Sicherungstyp ist keine Enum, und die Wahl
    ''' erreichte den Plan nie).
    ''' </summary>
    <Fact>
    Public Sub Sicherungsart_der_Hauptleitung_erreicht_den_Plan()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                seite.comboSicherungArtHV.SelectedItem = Galnelio.Typ.Sicherungstyp.SICHERUNGSAUTOMAT.ToString()
                Assert.Equal(Galnelio.Typ.Sicherungstyp.SICHERUNGSAUTOMAT, ModPVscout.g_projekt.ACAnschlussplan.Hauptleitung.SicherungArtVorZaehler)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Sicherungsart, die die Seite für die Hauptleitung eines neu angelegten Plans zeigt (ohne Wahl die erste der
    ''' Auswahl), zeigt sie nach Speichern und Öffnen wieder (vorher schrieb der Plan eine leere Art, und die Seite zeigte
    ''' danach die Schmelzsicherung).
    ''' </summary>
    <Fact>
    Public Sub Gezeigte_Sicherungsart_der_Hauptleitung_nach_dem_Oeffnen()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim gezeigt As Object = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster).comboSicherungArtHV.SelectedItem
                Dim datei As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pvs")
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                ModPVscout.g_projekt = New Projekt()
                StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(datei, False))
                ' die Art, nach der die Seite ihre Auswahl trifft (schreibeWerteAufGui)
                Assert.Equal(gezeigt, ModPVscout.g_projekt.ACAnschlussplan.Hauptverteilung.UeberstromschutzTyp.ToString())
            End Sub)
    End Sub

    ''' <summary>Der kleinste Querschnitt ab Wechselrichter, der Spannungsfall und Belastbarkeit einhält, von Hand.</summary>
    <Fact>
    Public Sub Mindestquerschnitt_ab_Wechselrichter_von_Hand()
        Dim wr As New PVscout.Artikel.Wechselrichter()
        wr.PacMax_VA = 5000D
        wr.AnzahlEinspeisephasen = 1
        Dim item As New Galnelio.ACAnschlussPlan.ItemWechselrichter()
        item.Wechselrichter = wr
        item.KabelMaterial = Galnelio.Typ.Kabelmaterial.KUPFER
        item.KabelVerlegeart = Galnelio.Typ.KabelVerlegeart.AUFPUTZIMROHRODERKANAL
        ' I = 5000 VA / 230 V = 21,74 A; erlaubt 0,5 % von 230 V = 1,15 V; 2 · L · I / (56 · A) <= 1,15 V:
        ' bei 20 m ab A = 13,5 mm², also 16 mm²; bei 10 m ab 6,75 mm², also 10 mm².
        item.KabelLaenge_m = 20D
        Assert.Equal(16D, item.getMinimalerQueschnittAC_AbWR_qmm())
        item.KabelLaenge_m = 10D
        Assert.Equal(10D, item.getMinimalerQueschnittAC_AbWR_qmm())
    End Sub

    ''' <summary>
    ''' Der kleinste Querschnitt ab Wechselrichter für ein Kupferkabel in Erde: 6900 VA einphasig geben 30 A; bei 1 m hält
    ''' schon 1,5 mm² den Spannungsfall ein, trägt in Erde aber nur 27 A, also 2,5 mm² (36 A).
    ''' </summary>
    <Fact>
    Public Sub Mindestquerschnitt_ab_Wechselrichter_in_Erde()
        Dim item As New Galnelio.ACAnschlussPlan.ItemWechselrichter()
        item.Wechselrichter = New PVscout.Artikel.Wechselrichter() With {.PacMax_VA = 6900D, .AnzahlEinspeisephasen = 1}
        item.KabelMaterial = Galnelio.Typ.Kabelmaterial.KUPFER
        item.KabelVerlegeart = Galnelio.Typ.KabelVerlegeart.ERDVERLEGUNG
        item.KabelLaenge_m = 1D
        Assert.Equal(2.5D, item.getMinimalerQueschnittAC_AbWR_qmm())
    End Sub

    ' Planen nach BG1: die Seite WR Anpassung, wie das Hauptfenster sie anlegt (UserMainFrame) und zeigt.

    ''' <summary>
    ''' Planen > AC-Anschlussplan (AlternativenTest legt den Plan an): die Auswahllisten der Kabel (Material und Verlegeart ab
    ''' Wechselrichter, Unterverteilung und Zähler, Querschnitt ab Zähler) bietet die Seite an, in denen sie die Werte des Plans wählt.
    ''' </summary>
    <Fact>
    Public Sub AC_Anschlussplan_bietet_die_Kabel_an()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                Dim materialien As Integer = Galnelio.Typ.bieteAlleKabeltypen().Count()
                Assert.True(materialien > 1)
                For Each liste As System.Windows.Forms.ComboBox In New System.Windows.Forms.ComboBox() {seite.comboKabelmaterialAbWr, seite.comboKabelmaterialAbUV, seite.comboKabelmaterialAbZaehler}
                    Assert.Equal(materialien, liste.Items.Count)
                Next
                Assert.Equal(CType(Galnelio.Elektrotechnik.Konstanten.KabelQuerschnittStufen, Decimal()).Length, seite.comboKabelQuerschnittAbZaehler.Items.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein Projekt mit AC-Anschlussplan, gespeichert und gelesen, wie OpenProject es liest und die Seiten neu lädt
    ''' (reloadMainFrame): die Seite zeigt den gelesenen Plan, eine Zeile je Wechselrichter mit ihrer Kabellänge, und das
    ''' Fehlerprotokoll nennt sie nicht (vorher brach die Zeilenfüllung an den gleich benannten Steuerelementen einer Zeile
    ''' ab, InvalidCast aus dem spät gebundenen Aufruf, und ließ die Seite gesperrt).
    ''' </summary>
    <Fact>
    Public Sub AC_Anschlussplan_nach_dem_Oeffnen()
        Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "ACPlan_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim protokoll As New IO.StringWriter()
        Dim konsole As IO.TextWriter = Console.Out
        Try
            VerkabelungTest.planeBisVerkabelung(False,
                Sub(hauptfenster As FrmMain)
                    hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                    Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                    ModPVscout.g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem(0).Kabellaenge = 25D
                    Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    ModPVscout.g_projekt = New Projekt()
                    Galnelio.Helper.XML.Serialisation(Of Projekt).startDeSerialize(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.verschluesselt, False)
                    ' das Fehlerprotokoll (Galnelio.Log.Log schreibt auf die Konsole)
                    Console.SetOut(protokoll)
                    ' Fragen, die eine Seite beim Neuladen stellt, werden geschlossen (ProjektOeffnenMaskeTest).
                    Using antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                        AddHandler antwort.Tick, Sub()
                                                     For Each form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                         If form.Modal Then form.Close()
                                                     Next
                                                 End Sub
                        antwort.Start()
                        hauptfenster.reloadMainFrame()
                    End Using
                    Console.SetOut(konsole)
                    Assert.Equal(ModPVscout.g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count, seite.lvWechselrichter.Items.Count)
                    Assert.Equal("25", seite.lvWechselrichter.Items(0).SubItems(5).Text)
                End Sub)
        Finally
            Console.SetOut(konsole)
            IO.File.Delete(datei)
        End Try
        Assert.DoesNotContain("UserACAnschlussplan", protokoll.ToString())
    End Sub

    ''' <summary>
    ''' Zwei Unterverteilungen (2 in ihr Anzahlfeld, das Feld verlassen): die Länge der ersten getippt, der Querschnitt
    ''' der zweiten gewählt und der letzte Wechselrichter auf die zweite gelegt, durch die Felder der Seite, erreichen den
    ''' Plan; jede Unterverteilung hat ihren Spannungsfall (vorher warfen Länge und Querschnitt, die Wahl des Wechselrichters
    ''' suchte in der falschen Liste, und eine neue Unterverteilung blieb ohne Nennstrom bei 0 %).
    ''' </summary>
    <Fact>
    Public Sub Zwei_Unterverteilungen_Laenge_Querschnitt_und_Wechselrichter()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                seite.tbUnterverteilungen.Text = "2"
                GetType(System.Windows.Forms.Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.tbUnterverteilungen.txtValue, New Object() {EventArgs.Empty})
                Dim plan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = ModPVscout.g_projekt.ACAnschlussplan
                Dim abfall10m As Decimal = plan.GetUnterverteilungItem(0).Spannungsabfall_prozent
                seite.lvUnterverteilungen.GetEmbeddedControl("tbKabellaengeAbUV_0").Control.Text = "25"
                CType(seite.lvUnterverteilungen.GetEmbeddedControl("cbKabelquerschnittAbUV_1").Control, System.Windows.Forms.ComboBox).SelectedIndex = Array.IndexOf(CType(Galnelio.Elektrotechnik.Konstanten.KabelQuerschnittStufen, Decimal()), 16D)
                Dim wr As Galnelio.ACAnschlussPlan.ItemWechselrichter = plan.m_arrACAnschlussplanWechselrichterItem.Last()
                CType(seite.lvWechselrichter.GetEmbeddedControl("comboUnterverteilungAbWR" & wr.ID).Control, System.Windows.Forms.ComboBox).SelectedIndex = 1
                Assert.Equal(25D, plan.GetUnterverteilungItem(0).KabelLaenge_m)
                Assert.Equal(Math.Round(2.5D * abfall10m, 6), Math.Round(plan.GetUnterverteilungItem(0).Spannungsabfall_prozent, 6))
                Assert.Equal(16D, plan.GetUnterverteilungItem(1).KabelQuerschnitt_qmm)
                Assert.True(plan.GetUnterverteilungItem(1).Spannungsabfall_prozent > 0D)
                Assert.Equal(1, wr.Unterverteilung)
            End Sub)
    End Sub

    ''' <summary>
    ''' Zwei Unterverteilungen: die Spalten ihrer Liste tragen die Überschriften der Werte in ihren Zeilen (Name, Länge,
    ''' Querschnitt, Spannungsabfall); vorher stand "Anzahl" über dem Namen, "Legen unter" über der Länge usw.
    ''' </summary>
    <Fact>
    Public Sub Unterverteilungen_Spaltenueberschriften_passen_zu_den_Werten()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                seite.tbUnterverteilungen.Text = "2"
                GetType(System.Windows.Forms.Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.tbUnterverteilungen.txtValue, New Object() {EventArgs.Empty})
                Assert.Equal({"Unterverteilung", "Länge in Meter", "Kabelquerschnitt mm²", "Spannungsabfall in %"},
                             seite.lvUnterverteilungen.Columns.Cast(Of System.Windows.Forms.ColumnHeader)().Select(Function(c) c.Text).ToArray())
                Dim zeile As System.Windows.Forms.ListViewItem = seite.lvUnterverteilungen.Items(0)
                Assert.Equal(4, zeile.SubItems.Count)
                Assert.EndsWith(" %", zeile.SubItems(3).Text)
            End Sub)
    End Sub

End Class
