Namespace PVscout.Gestellsystem.Welvotia

    Partial Public Class Garleren
        ''' <summary>
        ''' Die Systemlänge (m) und ob das System mit Hakengetriebe gebaut wird, wie die Hinweise
        ''' des Ausdrucks der Dachzeichnung sie lesen; von ihnen her geschrieben, gehalten (0 und
        ''' False, bis die Daten des Systems sie setzen).
        ''' </summary>
        Public Property Laenge As Decimal
        Public Property MitHakengetriebe As Boolean
    End Class

End Namespace
