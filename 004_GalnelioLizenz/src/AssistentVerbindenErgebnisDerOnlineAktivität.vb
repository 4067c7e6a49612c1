''' <summary>
''' Verbindungsaufbau vor jeder Online-Aktivität (aktivieren, prüfen, deaktivieren): die Seite mit den
''' Netzwerkeinstellungen (Proxy); weiter führt zur Seite in NextAssistentBase.
''' </summary>
Public Class AssistentVerbindenErgebnisDerOnlineAktivität
    Inherits AssistentProxy
End Class
