Namespace Global.Localize
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (PVscout/Gestellsystem/StatischesModulfeld.BerechnungMoeglich): die Kennung
    ''' der Sonderartikel im Herstellernamen eines Moduls; der Schlüssel trägt seinen eigenen Namen.
    ''' </summary>
    Public Module Herstellerkennungen
        Public Const Sonderartikel_RU As String = "Sonderartikel_RU"
    End Module
End Namespace
