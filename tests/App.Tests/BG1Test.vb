Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Planen > Modulauswahl (UserAuslegungAlternative) nach der Auslegung von 20 Modulen zu 400 W (Z7Test):
''' die Übersicht zeigt eine Zeile je gefundener Kombination, die der Anwender wählt und mit einem
''' Doppelklick (oder Details) in der Ergebnisansicht öffnet.
''' </summary>
Public Class BG1Test

    Private Const c_Instanz As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub Alternativen_zeigen_eine_Zeile_je_Kombination_und_oeffnen_die_gewaehlte()
        Z7Test.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = X17Test.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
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

    ''' <summary>
    ''' Planen > AC-Anschlussplan: die Seite zeigt die Steuerelemente ihres Designers unter den Namen ihres Codes, und
    ''' das Hauptfenster beantwortet ihre Frage nach den Projektwerten: ModPVscout.60 legt den Plan mit einem
    ''' Wechselrichter je Verschaltung der Auslegung an, jeder mit seinem Mindestquerschnitt.
    ''' </summary>
    <Fact>
    Public Sub AC_Anschlussplan_legt_den_Plan_der_Auslegung_an()
        Z7Test.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = X17Test.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                Assert.Same(seite.gbMain, seite.lvWechselrichter.Parent)
                Dim plan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = ModPVscout.g_projekt.ACAnschlussplan
                Assert.NotNull(plan)
                Assert.Equal(ModPVscout.g_projekt.Kombination(0).getVerschaltungen(False).Count, plan.m_arrACAnschlussplanWechselrichterItem.Count)
                For Each wr As Galnelio.ACAnschlussPlan.ItemWechselrichter In plan.m_arrACAnschlussplanWechselrichterItem
                    Assert.True(wr.Kabelquerschnitt_qmm > 0D)
                Next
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

End Class
