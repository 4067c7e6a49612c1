Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Seiten nach der Speicherberechnung, wie der Anwender nach Solarspeicher zur Wirtschaftlichkeit geht.
''' </summary>
Public Class SeitenNachSpeicherberechnungTest

    ''' <summary>
    ''' Im vergrößerten Fenster füllt die Eingabeseite der Wirtschaftlichkeit nach der Speicherberechnung den Rahmen (vorher
    ''' setzte die Hinweiszeile, die die Filterseite in den Rahmen legt, die Abstände der noch nie gezeigten Seiten aus ihrer
    ''' Größe beim Anlegen: sie blieben 684 x 430, oben links).
    ''' </summary>
    <Fact>
    Public Sub Wirtschaftlichkeit_nach_der_Speicherberechnung_fuellt_den_Rahmen()
        SpeicherergebnisTest.imEntwurf(
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                hauptfenster.Width += 300
                SpeicherergebnisTest.rechne(hauptfenster, 3500D)
                hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                Dim seite As Control = CType(hauptfenster.AktivesModul, Control)
                Assert.IsType(Of GUI.Service.UserWirtschaftlichkeitsFinanzierung)(seite)
                Assert.Equal(hauptfenster.MainFrame.Width, seite.Width)
            End Sub)
    End Sub

    ''' <summary>
    ''' Nach der Präsentation des Speichers wächst die Eingabeseite der Wirtschaftlichkeit mit dem Fenster (vorher hielt die
    ''' Präsentation, deren Diagramm ohne Ebenen stehen bleibt, das Layout des Hauptfensters angehalten).
    ''' </summary>
    <Fact>
    Public Sub Wirtschaftlichkeit_nach_der_Praesentation_waechst_mit_dem_Fenster()
        SpeicherergebnisTest.imEntwurf(
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                SpeicherergebnisTest.rechne(hauptfenster, 3500D)
                hauptfenster.ShowUserCtrl("PVSpeicherPraes", False)
                Dim breite As Integer = hauptfenster.MainFrame.Width
                hauptfenster.Width += 300
                hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                Assert.Equal(breite + 300, CType(hauptfenster.AktivesModul, Control).Width)
            End Sub)
    End Sub

End Class
