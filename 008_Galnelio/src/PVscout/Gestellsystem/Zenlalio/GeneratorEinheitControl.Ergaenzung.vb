Namespace PVscout.Gestellsystem.Zenlalio

Partial Public Class GeneratorEinheitControl

    ''' <summary>
    ''' Gruppe der Abstandsprüfung, der die Einheit angehört; -1 = noch keiner (AbstaendePruefen setzt sie zurück).
    ''' </summary>
    Public Property AbstandsGruppe As Integer = -1

End Class

End Namespace
