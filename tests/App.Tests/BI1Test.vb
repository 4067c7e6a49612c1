Imports System.Reflection
Imports Xunit

''' <summary>
''' Planen (issue 17) nach BG1: die Seite WR Anpassung, wie das Hauptfenster sie anlegt (UserMainFrame) und zeigt.
''' </summary>
Public Class BI1Test

    ''' <summary>
    ''' Planen > WR Anpassung für 20 Module zu 400 W (Z7Test): setAktiv schreibt den Filter in die Seite (die Liste der
    ''' DC-Optimierer, die Anzahl der MPP-Tracker, die Zelltechnologie der Module) und zeigt die mitgelieferten Wechselrichter.
    ''' </summary>
    <Fact>
    Public Sub WR_Anpassung_zeigt_Filter_und_Wechselrichter()
        Z7Test.planeBisVerkabelung(True,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                Dim seite As GUI.Auslegung.UserFilterWechselrichter = X17Test.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                seite.setAktiv()
                Assert.Equal(4, seite.comboDCOptimizer.Items.Count)
                Assert.Equal(3, seite.m_AnzahlMPPT.Items.Count)
                Assert.Equal(3, seite.lvListe.Items.Count)
            End Sub)
    End Sub

End Class
