''' <summary>
''' A button click builds a Standort and a trapezoidal Dach from fixed test values, then passes
''' both, with a de-DE culture and two True flags, into a new LastberechnungAllgemein.
''' </summary>
Public Class Tester

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim d As Galnelio.Statik.Dach
        Dim t As Integer = 0
        Dim se As Decimal = 100
        Dim hg As Integer = 1
        Dim fzs As Integer = 3

        Dim s As New Galnelio.Statik.Standort(t, se, 0, hg, fzs, 50, False)
        Dim b As Decimal = 20
        d = New Galnelio.Statik.Dach(10, 100, b, 10, 50, 0, Galnelio.Typ.Statik.Dachtyp.trapez, 5, Galnelio.Typ.Statik.TraufbereichTyp.kleiner_10_Grad)
        Dim allg As New Galnelio.Lastberechnung.LastberechnungAllgemein(New System.Globalization.CultureInfo("de-DE"), s, d, True, True)

    End Sub
End Class
