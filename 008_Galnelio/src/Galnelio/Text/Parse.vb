Namespace Galnelio.Text

    ''' <summary>Liest Zahlen aus Eingabetexten.</summary>
    Public Class Parse

        ''' <summary>
        ''' Die Zahl im Text, in der Schreibweise der aktuellen Kultur (Tausenderpunkte erlaubt);
        ''' 0, wenn der Text keine Zahl ist, so dass die Prüfungen der Eingaben ihn als fehlend ablehnen.
        ''' </summary>
        Public Shared Function TextZuFloat(ByVal p_Text As String) As Double
            Dim l_Wert As Double
            If Double.TryParse(p_Text, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.CurrentCulture, l_Wert) Then
                Return l_Wert
            End If
            Return 0
        End Function

    End Class

End Namespace
