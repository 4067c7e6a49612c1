Namespace Global.Galnelio.TextStrings

    ''' <summary>
    ''' Die Verweise der Monitoring-Seite auf die Produktinformationen (Anschlussset, Wechselrichter), die sie im Browser
    ''' öffnet (aus den Aufrufern in UserMonitoring geschrieben): Schlüssel, die ihren eigenen Namen halten; die Adressen
    ''' selbst sind nicht hier.
    ''' </summary>
    Public NotInheritable Class IntegratedPower
        Public Const PRODUKT_CONNECTIONSET As String = "PRODUKT_CONNECTIONSET"
        Public Const INFORMATION_WECHSELRICHTER As String = "INFORMATION_WECHSELRICHTER"
    End Class

End Namespace
