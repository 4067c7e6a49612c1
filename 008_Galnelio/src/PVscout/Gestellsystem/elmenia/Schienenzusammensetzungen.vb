Namespace PVscout.Gestellsystem.elmenia
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (EinlagigTrapez): Artikelschlüssel der Schienenzusammensetzungen; jeder
    ''' Schlüssel trägt seinen eigenen Namen, bis die Artikeldaten ihn führen.
    ''' </summary>
    Public NotInheritable Class Schienenzusammensetzungen
        Public Const TrapezBLECHschraube As String = "TrapezBLECHschraube"
    End Class
End Namespace
