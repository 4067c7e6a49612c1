Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>
    ''' Die Ertragssimulation aus Einstrahlungshäufigkeiten (mit 70-%-Regel), die
    ''' ErtragsberechnungHaufigkeiten aufruft.
    ''' Stand-in: die Simulation selbst (Modul- und Wechselrichtermodell über die Einstrahlungsklassen)
    ''' liegt nicht vor. Diese Form nimmt die Eingaben der Aufrufer (Listen je MPP-Tracker, Daten von
    ''' Wechselrichter und Modul) entgegen, rechnet nichts und gibt ein leeres Ergebnis (Ertrag 0, kein
    ''' Tracker-Ergebnis) zurück.
    ''' </summary>
    Public NotInheritable Class Ertrag

        Private Sub New()
        End Sub

        Public Shared Function getErtrag_SiebzigProzentRegel(ByVal ParamArray p_Eingaben() As Object) As Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe
            Return New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe()
        End Function

    End Class

End Namespace
