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

    ''' <summary>
    ''' Details zeigt jeden Wert der Kombination an eigener, unverdeckter Stelle: die Seite legte die Wertfelder der
    ''' Ergebnisgruppe ohne Ort an, alle lagen übereinander in der linken oberen Ecke (lesbar blieb nur das Leistungsverhältnis).
    ''' </summary>
    <Fact>
    Public Sub Details_zeigt_jeden_Wert_an_eigener_Stelle()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                seite.lvListe.Items(0).Selected = True
                GetType(System.Windows.Forms.Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.lvListe, New Object() {EventArgs.Empty})
                Dim felder As New List(Of Galnelio.Controls.LabelDescriptionValueUnitLanguage)
                For Each name As String In New String() {"labLeistungsverhaeltnis", "labGesamtLeistung", "labSpezErtrag", "labAnzahlWR", "labAnzahlModule", "labPR", "labPhasenschieflast"}
                    felder.Add(CType(GetType(GUI.Auslegung.UserAuslegung).GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(seite), Galnelio.Controls.LabelDescriptionValueUnitLanguage))
                Next
                For Each feld As Galnelio.Controls.LabelDescriptionValueUnitLanguage In felder
                    Assert.True(feld.Visible, feld.Name)
                    ' kein sichtbares Geschwister davor (andere Werte, die Liste pScrollerForItems, Knöpfe) verdeckt den Wert
                    For Each davor As System.Windows.Forms.Control In feld.Parent.Controls
                        If davor Is feld Then Exit For
                        Assert.False(davor.Visible AndAlso davor.Bounds.IntersectsWith(feld.Bounds), feld.Name & " unter " & davor.Name)
                    Next
                Next
            End Sub)
    End Sub

End Class
