Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' SelraRio: die Zuordnung der Stützen zu den Modulen.
''' </summary>
Public Class SelraRioTest
    ' SelraRio: die Stützen-Zuordnung, die seine Modulprüfung liest, warf mit doppeltem Schlüssel
    ' "Trina 300". (Im Rahmen gewählt, zeigt seine Modulprüfung ein Meldungsfenster, sobald ein
    ' anderer Test die Moduldatenbank geladen hat: das Modul des Testdachs steht nicht darin.)
    <Fact>
    Public Sub SelraRio_Stuetzenzuordnung_ohne_doppelten_Schluessel()
        Assert.Equal("386666", ModDatenbankSelraRio.getZuordnungStuetze()("Trina 300"))
    End Sub

End Class
