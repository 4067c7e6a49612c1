Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Bearbeiten → Datenbanken → Wechselrichter: mehrere eigene Wechselrichter nacheinander gespeichert, jeder mit seiner
''' Artikelnummer; Bearbeiten lädt den gewählten, auch bei englischer Oberfläche.
''' </summary>
Public Class EigeneWechselrichterTest

    ' Der Editor wie g_dlgMain_SetzeDatenbankenWechselrichter ihn anlegt, p_Anzahl Wechselrichter (Hersteller H15, maximale AC-Leistung p_PacMax, dazu die Eingaben p_Maske) gespeichert.
    Private Shared Function speichere(ByVal p_Anzahl As Integer, Optional ByVal p_PacMax As String = "", Optional ByVal p_Maske As Action(Of FrmWechselrichter) = Nothing) As FrmWechselrichter
        Dim l_Frm As New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
        Dim l_Ereignis As EventInfo = GetType(FrmWechselrichter).GetEvent("schreibeWRInBenutzerDatenbank")
        l_Ereignis.AddEventHandler(l_Frm, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod("schreibeBenutzerWRInDB", BindingFlags.NonPublic Or BindingFlags.Static)))
        l_Frm.Show()
        For i As Integer = 1 To p_Anzahl
            l_Frm.txtBezeichnung.Text = "WR-" & i
            l_Frm.txtHersteller.Text = "H15"
            l_Frm.tb_PacMax.Text = p_PacMax
            For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {l_Frm.txtPacNenn, l_Frm.txtEingangsspannungMin, l_Frm.txtEingangsspannungMax, l_Frm.txtEingangsspannungMPPmin, l_Frm.txtAusgangsspannung, l_Frm.txtNennspannungMax, l_Frm.txtFrequenz, l_Frm.txtMaxWirkungsgrad, l_Frm.txtAnzahlMPPI, l_Frm.txtPdcMaximalMPP}
                l_Feld.Text = "2"
            Next
            If p_Maske IsNot Nothing Then p_Maske(l_Frm)
            l_Frm.buSave.PerformClick()
        Next
        Return l_Frm
    End Function

    ' Nach einem Neustart (die Benutzerdatenbank neu gelesen) im neuen Editor den ersten Wechselrichter bearbeiten.
    Private Shared Function bearbeite() As FrmWechselrichter
        Dim l_Frm As New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
        l_Frm.Show()
        l_Frm.lvListeOverview.Items(0).Selected = True
        l_Frm.buEdit.PerformClick()
        Return l_Frm
    End Function

    Private Shared Sub mitLeererBenutzerdatenbank(ByVal p_Ablauf As Action)
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of PVscout.Artikel.Wechselrichter)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        File.Delete(l_Datei)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            p_Ablauf()
        Finally
            l_Start.Dispose()
            Threading.Thread.CurrentThread.CurrentUICulture = l_Kultur
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then File.Delete(l_Datei) Else File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

    <Fact>
    Public Sub DreiWechselrichter_JederMitEigenerNummer()
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(3).Dispose()
                Dim l_Nummern As List(Of String) = ModPVscout.getBenuterWRDatabase().Select(Function(p_WR) p_WR.Artikelnummer).ToList()
                Assert.Equal(3, l_Nummern.Count)
                Assert.Equal(3, l_Nummern.Where(Function(p_Nr) p_Nr <> "").Distinct().Count())
            End Sub)
    End Sub

    ' Die maximale AC-Leistung der Maske, nach der die Auslegung den Wechselrichter bemisst, bleibt über einen Neustart und kommt mit Bearbeiten zurück.
    <Fact>
    Public Sub MaximaleACLeistung_NachNeustartBearbeiten()
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(1, "10000").Dispose()
                Assert.Equal(10000D, Assert.Single(ModPVscout.getBenuterWRDatabase()).PacMax_VA)
                Using l_Frm As FrmWechselrichter = bearbeite()
                    Assert.Equal(10000D, l_Frm.tb_PacMax.getValueAsDecimal())
                End Using
            End Sub)
    End Sub

    ' Die DC-Nennleistung der Maske, aus der die Auslegung das Leistungsverhältnis rechnet, bleibt über einen Neustart und kommt mit Bearbeiten zurück.
    <Fact>
    Public Sub NennDCLeistung_NachNeustartBearbeiten()
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(1, "10000", Sub(p_Frm) p_Frm.tb_PdcNenn.Text = "10300").Dispose()
                Assert.Equal(10300D, Assert.Single(ModPVscout.getBenuterWRDatabase()).PdcNenn_W)
                Using l_Frm As FrmWechselrichter = bearbeite()
                    Assert.Equal(10300D, l_Frm.tb_PdcNenn.getValueAsDecimal())
                End Using
            End Sub)
    End Sub

    ' Die DC-Eingangsquerschnitte der Maske, nach denen die Kabelwegsuche (ModPVscout.55) das Kabel wählt, bleiben und kommen mit Bearbeiten zurück.
    <Fact>
    Public Sub Eingangsquerschnitte_NachNeustartBearbeiten()
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(1, "10000", Sub(p_Frm)
                                          p_Frm.combo_minEingangsquerschnitt.SelectedItem = 2.5D
                                          p_Frm.combo_maxEingangsquerschnitt.SelectedItem = 6D
                                      End Sub).Dispose()
                Dim l_WR As PVscout.Artikel.Wechselrichter = Assert.Single(ModPVscout.getBenuterWRDatabase())
                Assert.Equal({2.5D, 6D}, {l_WR.minEingangsquerschnitt_qmm, l_WR.maxEingangsquerschnitt_qmm})
                Using l_Frm As FrmWechselrichter = bearbeite()
                    Assert.Equal(New Object() {2.5D, 6D}, {l_Frm.combo_minEingangsquerschnitt.SelectedItem, l_Frm.combo_maxEingangsquerschnitt.SelectedItem})
                End Using
            End Sub)
    End Sub

    ' Die Einspeisephasen der Maske: der AC-Plan teilt den Strom des Wechselrichters auf sie auf (10000 VA auf 3 Phasen) und Bearbeiten zeigt sie wieder.
    <Fact>
    Public Sub Einspeisephasen_StromProPhaseImACPlan()
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(1, "10000", Sub(p_Frm) p_Frm.cmbAnzahlPhasen.SelectedItem = 3).Dispose()
                Dim l_Item As New Galnelio.ACAnschlussPlan.ItemWechselrichter With {.Wechselrichter = Assert.Single(ModPVscout.getBenuterWRDatabase())}
                Assert.Equal(10000D / 3D / Galnelio.ACAnschlussPlan.ACAnschlussPlan.c_AusenleitungsSpannung_V, l_Item.getWechselrichterACStromProPhase())
                Using l_Frm As FrmWechselrichter = bearbeite()
                    Assert.Equal(3, l_Frm.cmbAnzahlPhasen.SelectedItem)
                End Using
            End Sub)
    End Sub

    ' Der europäische Wirkungsgrad der Maske in Prozent (leer: der maximale, 97,5): der Ertrag (Verschaltung.10 über calcWirkungsgrad_Prozent) rechnet mit ihm, und Bearbeiten zeigt ihn nach einem Neustart wieder.
    <Theory>
    <InlineData(96.5, 96.5)>
    <InlineData(0, 97.5)>
    Public Sub EuropaeischerWirkungsgrad_ImErtragUndNachNeustartBearbeiten(ByVal p_Euro As Double, ByVal p_Erwartet As Double)
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(1, "10000", Sub(p_Frm)
                                          p_Frm.txtMaxWirkungsgrad.Text = 97.5.ToString()
                                          p_Frm.txtEuroWirkungsgrad.Text = If(p_Euro > 0, p_Euro.ToString(), "")
                                      End Sub).Dispose()
                Assert.Equal(CDec(p_Erwartet), Assert.Single(ModPVscout.getBenuterWRDatabase()).calcWirkungsgrad_Prozent(50, 500, 10))
                Using l_Frm As FrmWechselrichter = bearbeite()
                    Assert.Equal(CDec(p_Erwartet), l_Frm.txtEuroWirkungsgrad.getValueAsDecimal())
                End Using
            End Sub)
    End Sub

    ' Bearbeiten zeigt die Maske mit dem geladenen Wechselrichter, nicht weiter die Übersicht.
    <Fact>
    Public Sub Bearbeiten_ZeigtDieMaske()
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(1).Dispose()
                Using l_Frm As FrmWechselrichter = bearbeite()
                    Assert.True(l_Frm.pEdit.Visible)
                    Assert.False(l_Frm.pOverview.Visible)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub EnglischeOberflaeche_BearbeitenLaedtDenGewaehlten()
        mitLeererBenutzerdatenbank(
            Sub()
                Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-GB")
                Using l_Frm As FrmWechselrichter = speichere(2)
                    l_Frm.lvListeOverview.Items(1).Selected = True
                    l_Frm.buEdit.PerformClick()
                    Assert.Equal(DirectCast(l_Frm.lvListeOverview.Items(1).Tag, PVscout.Artikel.Wechselrichter).Bezeichnung, l_Frm.txtBezeichnung.Text)
                End Using
            End Sub)
    End Sub

    ' Die Wirkungsgradkurve der Maske (Punkte bei 5, 10, 20 und 30 % Last), mit der die Auslegung den Wirkungsgrad rechnet, bleibt über einen Neustart.
    <Fact>
    Public Sub Wirkungsgradkurve_NachNeustart()
        mitLeererBenutzerdatenbank(
            Sub()
                speichere(1, "10000", Sub(p_Frm)
                                          p_Frm.txtSpannungI11.Text = "90"
                                          p_Frm.txtSpannungI12.Text = "93"
                                          p_Frm.txtSpannungI13.Text = "95"
                                          p_Frm.txtSpannungI14.Text = "96"
                                      End Sub).Dispose()
                Assert.Equal(95D, Assert.Single(ModPVscout.getBenuterWRDatabase()).calcWirkungsgrad_Prozent(20D, 2D, 1))
            End Sub)
    End Sub

End Class
