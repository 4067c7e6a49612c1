Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>
    ''' Die Ertragssimulation in Zeitschritten, die ErtragsberechnungZeitschirtte aufruft.
    ''' Stand-in: die Simulation selbst (Modul- und Wechselrichtermodell je Zeitschritt) liegt nicht
    ''' vor. Diese Form nimmt die Eingaben der Aufrufer (Temperaturen und Einstrahlung je MPP-Tracker,
    ''' Daten von Wechselrichter und Modul, Zeitschritt, AC-Grenze, cos phi, Protokolltext) entgegen,
    ''' rechnet nichts und gibt ein leeres Ergebnis (Ertrag 0, keine Zeitschritte, kein
    ''' Tracker-Ergebnis) zurück.
    ''' </summary>
    Public NotInheritable Class Ertrag_Obsolete

        Private Sub New()
        End Sub

        Public Shared Function getErtragZeitschritteMD(ByVal ParamArray p_Eingaben() As Object) As Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe
            Return New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe()
        End Function

    End Class

End Namespace
