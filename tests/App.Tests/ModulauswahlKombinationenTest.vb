Imports Xunit

''' <summary>
''' Planen > Modulauswahl nach Auswahl und Übernehmen einer Alternative (VerkabelungTest): jede der fünf Kombinationen der
''' Auslegung steht einmal in der Liste (vorher legte das Übernehmen die gewählte noch einmal an die Liste des Projekts,
''' und die erste stand doppelt: sechs Zeilen).
''' </summary>
Public Class ModulauswahlKombinationenTest

    <Fact>
    Public Sub Jede_Kombination_steht_einmal_in_der_Modulauswahl()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Assert.Equal(5, ModPVscout.g_projekt.Kombinationen.getKombinationen().Distinct().Count())
                Assert.Equal(5, seite.lvListe.Items.Count)
            End Sub)
    End Sub

End Class
