Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Seiten nach der Präsentation des Speichers (Solarspeicher Präsentation), wie der Anwender nach der Speicherberechnung
''' zur Wirtschaftlichkeit geht.
''' </summary>
Public Class SeitenNachSpeicherPraesentationTest

    ''' <summary>
    ''' Nach der Präsentation wächst die Eingabeseite der Wirtschaftlichkeit mit dem Fenster (vorher hielt
    ''' die Präsentation, deren Diagramm ohne Ebenen stehen bleibt, das Layout des Hauptfensters angehalten: jede danach gezeigte
    ''' Seite blieb in der Größe ihres Anlegens, ungeordnet, oben links).
    ''' </summary>
    <Fact>
    Public Sub Wirtschaftlichkeit_nach_der_Praesentation_fuellt_das_Fenster()
        SpeicherergebnisTest.imEntwurf(
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                SpeicherergebnisTest.rechne(hauptfenster, 3500D)
                hauptfenster.ShowUserCtrl("PVSpeicherPraes", False)
                Dim breite As Integer = hauptfenster.MainFrame.Width
                hauptfenster.Width += 300
                hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                Dim seite As Control = CType(hauptfenster.AktivesModul, Control)
                Assert.IsType(Of GUI.Service.UserWirtschaftlichkeitsFinanzierung)(seite)
                Assert.Equal(breite + 300, seite.Width)
            End Sub)
    End Sub

End Class
