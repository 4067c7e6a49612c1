Imports System.Linq
Imports System.Reflection
Imports Xunit

Public Class AlternativeDetailsTest

    ''' <summary>
    ''' Planen > Modulauswahl an einem Standort mit Klimadatei (Monatswerte vorhanden): der Doppelklick auf eine Zeile
    ''' zeigt ihre Kombination ohne Fehlermeldung; die Knöpfe der Ertragsdiagramme, die die Seite dann
    ''' einblendet, gibt es.
    ''' </summary>
    <Fact>
    Public Sub Details_mit_Monatswerten_zeigt_die_Kombination_ohne_Fehler()
        VerkabelungTest.planeBisVerkabelung(True,
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Assert.True(ModPVscout.isMonatswerteVerfuegbar())
                seite.lvListe.Items(0).Selected = True
                Dim l_Meldungen As New List(Of String)
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       If l_Form.Modal Then l_Meldungen.Add(l_Form.Text) : l_Form.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    GetType(System.Windows.Forms.Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.lvListe, New Object() {EventArgs.Empty})
                End Using
                Assert.Empty(l_Meldungen)
                Assert.NotNull(seite.btnDiagramm_Monatswerte_Ertrag)
            End Sub)
    End Sub

End Class
