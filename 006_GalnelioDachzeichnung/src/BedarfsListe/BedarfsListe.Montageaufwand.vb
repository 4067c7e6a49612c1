Namespace BedarfsListe

    Partial Public Class BedarfsListe

        ''' <summary>Die Zahl der belegten Sparrenpunkte, die die Dachzeichnung zuletzt gezählt hat.</summary>
        Public Property AnzahlSparren As Integer

        ''' <summary>Die Zahl der Befestigungspunkte der Module (Sparrenpunkte, die ein Modul tragen).</summary>
        Public Property MontageAufwandPunkteModulbefestigung As Integer

    End Class

End Namespace
