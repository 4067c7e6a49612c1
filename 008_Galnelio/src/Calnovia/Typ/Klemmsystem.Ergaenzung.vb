Namespace Calnovia.Typ
    Partial Public Class Klemmsystem

        ''' <summary>
        ''' Aus den Aufrufern geschrieben (UserGestellsystemCalnovia.4, comboModulKlemmen_SelectedIndexChanged):
        ''' die Klemmhöhe, die das Klemmsystem für Mittel- und Endklemmen vorgibt. Die Klemmsysteme der Liste
        ''' tragen keine eigene; ungesetzt gilt 0.
        ''' </summary>
        Public Property Klemmhoehe_mm As Single

        Public Function getKlemmhoehe() As Single
            Return Me.Klemmhoehe_mm
        End Function

    End Class
End Namespace
