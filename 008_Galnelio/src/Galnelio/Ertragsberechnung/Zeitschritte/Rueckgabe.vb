Namespace Galnelio.Ertragsberechnung.Zeitschritte

    ''' <summary>
    ''' Das Ergebnis einer Ertragssimulation: der Jahresertrag, die AC-Leistung je Zeitschritt und der
    ''' Ertrag je MPP-Tracker (in Tracker-Reihenfolge).
    ''' </summary>
    Public Class Rueckgabe

        Public Class TrackerErgebnis
            Public Property Ertrag_kWh As Double
        End Class

        Public Property Ertrag_kWh As Double
        Public Property PAC As Double() = New Double() {}
        Public Property MppTErgebnis As New List(Of TrackerErgebnis)

    End Class

End Namespace
