Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit
Imports System.Collections

''' <summary>
''' Planen > Modulauswahl: die Alternativen der Auslegung, übernommen mit ihren Strängen.
''' </summary>
Public Class AlternativenTest
    ' Planen > Modulauswahl (UserAuslegungAlternative) nach der Auslegung von 20 Modulen zu 400 W (VerkabelungTest):
    ' die Übersicht zeigt eine Zeile je gefundener Kombination, die der Anwender wählt und mit einem
    ' Doppelklick (oder Details) in der Ergebnisansicht öffnet.
    Private Const c_Instanz As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub Alternativen_zeigen_eine_Zeile_je_Kombination_und_oeffnen_die_gewaehlte()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Dim kombis As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", c_Instanz).GetValue(seite), Kombination.DataList)
                Assert.True(kombis.getKombinationen().Count > 1)
                Assert.Equal(kombis.getKombinationen().Count, seite.lvListe.Items.Count)
                Assert.Equal("2", seite.lvListe.Items(1).SubItems(0).Text)

                ' Die zweite Zeile wählen: Details wird frei; der Doppelklick zeigt ihre Kombination.
                For Each zeile As System.Windows.Forms.ListViewItem In seite.lvListe.Items
                    zeile.Selected = False
                Next
                Assert.False(seite.butDetailsAnzeigen.Enabled)
                seite.lvListe.Items(1).Selected = True
                Assert.True(seite.butDetailsAnzeigen.Enabled)
                GetType(System.Windows.Forms.Control).GetMethod("OnDoubleClick", c_Instanz).Invoke(seite.lvListe, New Object() {EventArgs.Empty})
                Assert.False(seite.grpUebersicht.Visible)
                Assert.Equal(1, CInt(GetType(GUI.Auslegung.UserAuslegung).GetField("m_index", c_Instanz).GetValue(seite)))
                Dim anzahl As Galnelio.Controls.LabelDescriptionValueUnitLanguage = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("_labAnzahlModule", c_Instanz).GetValue(seite), Galnelio.Controls.LabelDescriptionValueUnitLanguage)
                Assert.Equal(CStr(kombis(1).getAnzahlModule(False)), anzahl.Value)
            End Sub)
    End Sub

    ' Planen in der Reihenfolge des Anwenders, für ein Projekt mit einem Dach, auf dem 20 Module zu
    ' 400 W liegen: Auslegung starten (wie AuslegungStartenTest), eine Alternative übernehmen (das Hauptfenster gibt
    ' sie an ModPVscout.SchreibeKombinationInProjektFrmMain, das die Stränge auf das Dach schreibt) und
    ' die Seite Verkabelung zeigen (ModPVscout.52 gibt ihr die Kombination, PVscout/ModPVscout.10 und
    ' ModPVscout.53 legen die Standardverkabelung aus dem mitgelieferten Solarkabel).

    Friend Shared Sub kopiere(ByVal p_Datei As String, ByVal p_Ziel As String)
        Dim quelle As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until System.IO.File.Exists(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/" & p_Datei))
            quelle = quelle.Parent
        Loop
        System.IO.File.Copy(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/" & p_Datei), p_Ziel & p_Datei)
    End Sub

    <Fact>
    Public Sub Alternative_uebernehmen_Straenge_auf_dem_Dach_und_Standardverkabelung()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                ' Planen > Ergebnis: die Seite bekommt die Kombinationen (ModPVscout.47
                ' frmMain_schreibeKombinationAufGui) und gibt die erste an das Projekt.
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                Assert.Same(ModPVscout.g_projekt.KombinationListe.getKombinationen()(0), ModPVscout.g_projekt.Kombination(0))

                ' Planen > Alternativen: "Übernehmen" gibt nach seiner Rückfrage die gezeigte
                ' Alternative an das Hauptfenster; gezeigt wird die zweite.
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim alternativen As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Dim gezeigt As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), Kombination.DataList)
                Assert.NotSame(ModPVscout.g_projekt.Kombination(0), gezeigt(1))
                Dim kombi As Kombination.Data = gezeigt(1)
                hauptfenster.userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(alternativen, kombi)
                Assert.Same(kombi, ModPVscout.g_projekt.Kombination(0))

                ' Die Stränge auf dem Dach: jedes Modul gehört zu einem Strang; Strang 1 und 2 haben so viele
                ' Module, wie die Klemmen der übernommenen Kombination je Strang tragen (hier 13 und 7).
                Dim klemmen As New List(Of Galnelio.Auslegung.Anschlussklemme.Data)
                For Each v As Verschaltung In kombi.getVerschaltungen(False)
                    For Each k As Galnelio.Auslegung.Anschlussklemme.Data In v.ArrAnschlussklemmen.ArrAnschlussklemmen
                        If k IsNot Nothing AndAlso k.AnzStrings > 0 Then klemmen.Add(k)
                    Next
                Next
                Assert.Equal(2, klemmen.Count)
                Assert.All(dach.ListePVModule, Sub(m) Assert.InRange(m.StrangNummerFortlaufend, 1, 2))
                For strang As Integer = 1 To 2
                    Dim s As Integer = strang
                    Assert.Equal(klemmen(strang - 1).AnzModuleProString, dach.ListePVModule.FindAll(Function(m) m.StrangNummerFortlaufend = s).Count)
                Next

                ' Die Seite Verkabelung legt je Strang der gewählten Verschaltung eine Strecke vom Wechselrichter zu den Modulen:
                ' Solarkabel 6 mm² (der erste passende Querschnitt zum Modul, ModPVscout.53) zu 10 m.
                hauptfenster.ShowUserCtrl("userVerkabelung1", False)
                Dim ver As Verschaltung = ModPVscout.g_projekt.Kombination(0).getVerschaltungen(False)(0)
                Dim listen As List(Of Galnelio.Auslegung.Verkabelung.StreckeList) = ver.Verkabelung.getStreckenlisten()
                Assert.Equal(1, listen.Count)
                Assert.Equal(Galnelio.Typ.PerepherieIndex.WR.getWert(), listen(0).StartIndex)
                Assert.Equal(Galnelio.Typ.PerepherieIndex.PV.getWert(), listen(0).EndIndex)
                Assert.Equal(ver.ArrAnschlussklemmen.getAnzahlStraenge, listen(0).Count)
                For Each strecke As Galnelio.Interface.Elektrik.IStrecke In listen(0).Strecken
                    Assert.Equal(6D, strecke.Kabel.Nennquerschnitt_mm2)
                    Assert.Equal(10.0, strecke.EinfacheLaenge_m)
                Next
            End Sub)
    End Sub

End Class
