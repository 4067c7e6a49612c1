Namespace Galnelio.Typ
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (Renvotro/Gestellsystem/Basis.vb, addReiheCondition): die Stelle im Modulfeld,
    ''' an der ein System entscheidet, ob es die Reihe fortsetzt; die Aufrufer lesen keine weiteren Werte.
    ''' </summary>
    Public Class ModulfeldPositionIndex
        Public Property Reihe As Integer
        Public Property Spalte As Integer
    End Class
End Namespace
