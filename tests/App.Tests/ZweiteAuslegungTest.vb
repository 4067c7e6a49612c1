Imports System.Reflection
Imports Xunit

''' <summary>
''' Planen > WR Anpassung nach dem Ende einer Auslegung (AuslegungStartenTest): die Seite ist für die nächste bereit.
''' </summary>
Public Class ZweiteAuslegungTest

    ''' <summary>
    ''' Nach dem Lauf heißt der Knopf wieder Start und die Hersteller- und Wechselrichterliste sind frei (vorher blieben
    ''' sie gesperrt und der Knopf Abbrechen); der nächste Klick startet eine zweite Auslegung.
    ''' </summary>
    <Fact>
    Public Sub Nach_dem_Lauf_startet_der_Knopf_eine_zweite_Auslegung()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                Dim seite As GUI.Auslegung.UserFilterWechselrichter = AuslegungStartenTest.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                Assert.Equal("<Start>", seite.buAuslegungStarten.Text)
                Assert.True(seite.lvListe.Enabled)
                Assert.True(seite.lvHersteller.Enabled)

                seite.buAuslegungStarten_Click(seite.buAuslegungStarten, EventArgs.Empty)
                Assert.True(seite.m_auslegungsberechnung_wurde_gestartet)
                AuslegungStartenTest.warteAufAuslegung()
                System.Windows.Forms.Application.DoEvents()
                Assert.Equal("<Start>", seite.buAuslegungStarten.Text)
            End Sub)
    End Sub

End Class
