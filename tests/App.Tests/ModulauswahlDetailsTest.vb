Imports System.Reflection
Imports Xunit

''' <summary>
''' Planen > Modulauswahl mit Standort (AuslegungStartenTest): Details zeigt alle Werte der gewählten Kombination.
''' </summary>
Public Class ModulauswahlDetailsTest

    ''' <summary>
    ''' Mit Monatswerten des Standorts zeigt die Ergebnisansicht deren Diagrammknopf; die Seite legte ihn nicht an, und die
    ''' Ansicht brach nach der Performance Ratio ab (NullReference): die Phasenschieflast und die Knöpfe fehlten.
    ''' </summary>
    <Fact>
    Public Sub Details_zeigt_alle_Werte_mit_Monatswerten()
        AuslegungStartenTest.plane(True,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Assert.True(ModPVscout.isMonatswerteVerfuegbar())
                seite.lvListe.Items(0).Selected = True
                GetType(System.Windows.Forms.Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.lvListe, New Object() {EventArgs.Empty})
                Assert.True(seite.btnDiagramm_Monatswerte_Ertrag.Visible)
                Dim schieflast As Galnelio.Controls.LabelDescriptionValueUnitLanguage = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("_labPhasenschieflast", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(seite), Galnelio.Controls.LabelDescriptionValueUnitLanguage)
                Assert.True(schieflast.Visible)
            End Sub)
    End Sub

End Class
