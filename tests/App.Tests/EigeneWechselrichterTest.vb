Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Bearbeiten → Datenbanken → Wechselrichter: mehrere eigene Wechselrichter nacheinander gespeichert, jeder mit seiner
''' Artikelnummer; Bearbeiten lädt den gewählten, auch bei englischer Oberfläche.
''' </summary>
Public Class EigeneWechselrichterTest

    ' Der Editor wie g_dlgMain_SetzeDatenbankenWechselrichter ihn anlegt, p_Anzahl Wechselrichter (Hersteller H15, maximale AC-Leistung p_PacMax) gespeichert.
    Private Shared Function speichere(ByVal p_Anzahl As Integer, Optional ByVal p_PacMax As String = "") As FrmWechselrichter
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
            l_Frm.buSave.PerformClick()
        Next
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
                Using l_Frm As New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
                    l_Frm.Show()
                    l_Frm.lvListeOverview.Items(0).Selected = True
                    l_Frm.buEdit.PerformClick()
                    Assert.Equal(10000D, l_Frm.tb_PacMax.getValueAsDecimal())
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

End Class
