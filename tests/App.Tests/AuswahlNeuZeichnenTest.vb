Imports Xunit

Public Class AuswahlNeuZeichnenTest

    ''' <summary>
    ''' Die Seite Auswahl baut ihre Liste bei jedem Zeigen neu auf: die Zeilen des vorigen Zeichnens
    ''' gehen zuerst. Blieben sie stehen, hielt die Seite sie doppelt, und nach dem Öffnen eines
    ''' Projekts, dessen gewählte Kombination nicht an der alten Stelle steht, beschriftete sie die
    ''' alten Zeilen mit einer Kombination, die es nicht gibt (NullReference in zeichneDieGeschriebenenWerte).
    ''' </summary>
    <Fact>
    Public Sub Auswahl_zeigt_die_Zeilen_nach_erneutem_Zeigen_einmal()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("AuslegungAlternativenErgebnis", False)
                Dim l_Auswahl As GUI.Auslegung.UserAuslegung = CType(hauptfenster.AktivesModul, GUI.Auslegung.UserAuslegung)
                Dim l_Anzahl As Integer = l_Auswahl.LayoutPanel_AuslegungNeu.Controls.Count
                Assert.NotEqual(0, l_Anzahl)
                l_Auswahl.ReloadMe()
                Assert.Equal(l_Anzahl, l_Auswahl.LayoutPanel_AuslegungNeu.Controls.Count)
            End Sub)
    End Sub

End Class
