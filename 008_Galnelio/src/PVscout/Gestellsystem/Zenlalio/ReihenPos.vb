Namespace PVscout.Gestellsystem.Zenlalio
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (Zenlalio/Dachzeichung/Controls/BasisGestellZenlalio.vb): die Lage eines
    ''' Moduls in seiner Reihe; die Aufrufer halten nur den Wert.
    ''' </summary>
    Public Enum ReihenPos
        Oben
        Mitte
        Unten
    End Enum
End Namespace
