Imports System.Reflection
Imports Xunit

''' <summary>
''' Planen (issue 17) nach BG1: die Seite WR Anpassung, wie das Hauptfenster sie anlegt (UserMainFrame) und zeigt.
''' </summary>
Public Class BI1Test

    ''' <summary>
    ''' Planen > WR Anpassung für 20 Module zu 400 W (Z7Test): setAktiv schreibt den Filter in die Seite (die Liste der
    ''' DC-Optimierer, die Zelltechnologie der Module) und zeigt die mitgelieferten Wechselrichter.
    ''' </summary>
    <Fact>
    Public Sub WR_Anpassung_zeigt_Filter_und_Wechselrichter()
        Z7Test.planeBisVerkabelung(True,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                Dim seite As GUI.Auslegung.UserFilterWechselrichter = X17Test.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                seite.setAktiv()
                Assert.Equal(4, seite.comboDCOptimizer.Items.Count)
                Assert.Equal(3, seite.lvListe.Items.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' Planen > AC-Anschlussplan (BG1Test legt den Plan an): die Auswahllisten der Kabel (Material und Verlegeart ab
    ''' Wechselrichter, Unterverteilung und Zähler, Querschnitt ab Zähler) bietet die Seite an, in denen sie die Werte des Plans wählt.
    ''' </summary>
    <Fact>
    Public Sub AC_Anschlussplan_bietet_die_Kabel_an()
        Z7Test.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim seite As GUI.ACAnschlussplan.UserACAnschlussplan = X17Test.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(hauptfenster)
                Dim materialien As Integer = Galnelio.Typ.bieteAlleKabeltypen().Count()
                Assert.True(materialien > 1)
                For Each liste As System.Windows.Forms.ComboBox In New System.Windows.Forms.ComboBox() {seite.comboKabelmaterialAbWr, seite.comboKabelmaterialAbUV, seite.comboKabelmaterialAbZaehler}
                    Assert.Equal(materialien, liste.Items.Count)
                Next
                Assert.Equal(CType(Galnelio.Elektrotechnik.Konstanten.KabelQuerschnittStufen, Decimal()).Length, seite.comboKabelQuerschnittAbZaehler.Items.Count)
            End Sub)
    End Sub

End Class
