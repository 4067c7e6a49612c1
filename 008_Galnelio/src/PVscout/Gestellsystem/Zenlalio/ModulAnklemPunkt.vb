Namespace PVscout.Gestellsystem.Zenlalio

    ''' <summary>
    ''' Klemmpunkt der Module einer TRICF-box-Einheit; TRICFboxOstWestAufstaenderung.setzeModulschienen legt
    ''' die Modulschienen beim Klemmpunkt P_5 (der einzige, den der Code nennt).
    ''' </summary>
    Public Enum ModulAnklemPunkt
        P_5
    End Enum

End Namespace
