Imports System.Globalization
Imports System.Threading
Imports Xunit

Public Class TextParseTest

    <Fact>
    Public Sub TextZuFloat_KulturUndKeineZahl()
        ' Die Eingaben des Kreditkonditionen-Editors: in deutscher Schreibweise "1.234,5" = 1234,5;
        ' ein Text ohne Zahl gilt als 0, was dessen Prüfung (Betrag <= 0) als fehlende Eingabe abweist.
        Dim l_alt As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Assert.Equal(1234.5, Galnelio.Text.Parse.TextZuFloat("1.234,5"), 6)
            Assert.Equal(0.0, Galnelio.Text.Parse.TextZuFloat("zehn"), 6)
            Assert.Equal(0.0, Galnelio.Text.Parse.TextZuFloat(Nothing), 6)
        Finally
            Thread.CurrentThread.CurrentCulture = l_alt
        End Try
    End Sub

End Class
