Namespace PVscout.Gestellsystem

    ''' <summary>
    ''' Wie ein Gestellsystemtyp seine Modulbelegung und Statik berechnet.
    ''' </summary>
    Public Enum BerechnungsModus
        unbekannt
        StatischesModulfeld
        AufstaenderungBerechnenAlt
        ExterneDLLVelterex
        GalnelioGestellsystemDll
    End Enum

End Namespace
