Namespace Galnelio.Werkzeuge
    ''' <summary>
    ''' Werte, wie sie in den Feldern der Oberfläche stehen, als Zahl.
    ''' </summary>
    Public Module EinheitenKonverter

        ''' <summary>
        ''' Der Text eines Feldes als Decimal in der Kultur der Oberfläche; ein leeres oder nicht
        ''' lesbares Feld gilt als 0.
        ''' </summary>
        Public Function getDecimalWertZuUI(ByVal p_Text As String) As Decimal
            Dim wert As Decimal
            If Decimal.TryParse(p_Text, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, wert) Then
                Return wert
            End If
            Return 0D
        End Function

    End Module
End Namespace
