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

End Class
