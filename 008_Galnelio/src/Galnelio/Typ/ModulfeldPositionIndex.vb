Namespace Galnelio.Typ
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (Renvotro/Gestellsystem/Basis.vb, addReiheCondition): die Stelle im Modulfeld,
    ''' an der ein System entscheidet, ob es die Reihe fortsetzt; die Aufrufer lesen keine Werte aus ihr.
    ''' </summary>
    Public Class ModulfeldPositionIndex
    End Class
End Namespace
