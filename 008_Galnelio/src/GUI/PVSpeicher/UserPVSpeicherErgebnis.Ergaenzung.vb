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

    ''' <summary>
    ''' True, wenn die Verschaltung einen Speicher anschließt: dann hat sie einen Y-Stecker, den
    ''' doPaintVerschaltung mitzeichnet.
    ''' </summary>
    Private Function IsAccuVerschaltung(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung) As Boolean
        Return p_Verschaltung IsNot Nothing AndAlso p_Verschaltung.YStecker IsNot Nothing
    End Function

    ''' <summary>
    ''' Zeigt die gesetzte Kombinationsliste: zeichnet Verschaltungen und Ergebniswerte der
    ''' Kombination an m_index neu (zeichneDieGeschriebenenWerte).
    ''' </summary>
    Private Sub UpdateGui()
        Me.zeichneDieGeschriebenenWerte()
    End Sub

End Class
End Namespace
