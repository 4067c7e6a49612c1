Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Der Text eines Ergebnisfeldes, dessen Wert es nicht gibt (kein Speicher kombinierbar, Wert zu klein).
    ''' </summary>
    Protected Const ErrorString As String = "-"

    ''' <summary>
    ''' Ein Anteil als Prozenttext mit einer Nachkommastelle, z. B. 0.354 als 35,4 %.
    ''' </summary>
    Protected Shared Function ProcentString(ByVal p_Anteil As Double) As String
        Return p_Anteil.ToString("P1")
    End Function

End Class
End Namespace
