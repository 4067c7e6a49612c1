Namespace PVscout.Gestellsystem.Zenlalio
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (Zenlalio/Dachzeichung/Controls/BasisGestellZenlalio.vb): die Lage eines
    ''' Moduls in seiner Spalte; die Aufrufer halten nur den Wert.
    ''' </summary>
    Public Enum Spaltenpos
        Links
        Mitte
        Rechts
    End Enum
End Namespace
