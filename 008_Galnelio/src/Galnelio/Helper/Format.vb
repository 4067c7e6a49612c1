Namespace Galnelio.Helper

    ''' <summary>
    ''' Hilfen für die Darstellung von Zahlen als Text.
    ''' </summary>
    Public Class Format

        ''' <summary>
        ''' Entfernt die Nullen am Ende der Nachkommastellen einer formatierten Zahl ("1,25000000" wird
        ''' "1,25"), und das Dezimaltrennzeichen, wenn keine Nachkommastelle bleibt ("3,00" wird "3").
        ''' Eine Zahl ohne Dezimaltrennzeichen bleibt, wie sie ist.
        ''' </summary>
        Public Shared Function entferne0erAlsNachkommastelle(ByVal p_Zahl As String) As String
            Dim trennerIndex As Integer

            If String.IsNullOrEmpty(p_Zahl) Then
                Return p_Zahl
            End If
            ' Das Dezimaltrennzeichen ist das letzte Zeichen, das keine Ziffer ist und einer Ziffer
            ' folgt (ein Vorzeichen steht vorn); so gilt es für jede Kultur, in der formatiert wurde.
            trennerIndex = p_Zahl.Length - 1
            While trennerIndex > 0 AndAlso Char.IsDigit(p_Zahl(trennerIndex))
                trennerIndex -= 1
            End While
            If trennerIndex <= 0 OrElse Not Char.IsDigit(p_Zahl(trennerIndex - 1)) Then
                Return p_Zahl
            End If
            p_Zahl = p_Zahl.TrimEnd("0"c)
            If p_Zahl.Length = trennerIndex + 1 Then
                p_Zahl = p_Zahl.Substring(0, trennerIndex)
            End If
            Return p_Zahl
        End Function

        ''' <summary>
        ''' Die Zahl ohne Nachkommastellen, mit Tausendertrennzeichen der aktuellen Kultur.
        ''' </summary>
        Public Shared Function Format0Dezimal(ByVal p_Zahl As Decimal) As String
            Return p_Zahl.ToString("N0")
        End Function

        ''' <summary>
        ''' Die Zahl mit zwei Nachkommastellen, mit Tausendertrennzeichen der aktuellen Kultur.
        ''' </summary>
        Public Shared Function Format2Dezimal(ByVal p_Zahl As Decimal) As String
            Return p_Zahl.ToString("N2")
        End Function

        ''' <summary>
        ''' Die Zahl mit einer Nachkommastelle, mit Tausendertrennzeichen der aktuellen Kultur.
        ''' </summary>
        Public Shared Function Format1Dezimal(ByVal p_Zahl As Decimal) As String
            Return p_Zahl.ToString("N1")
        End Function

        ''' <summary>
        ''' Wie Format2Dezimal(Decimal); CDec wirft OverflowException für NaN, Unendlich und Werte außerhalb
        ''' des Decimal-Bereichs.
        ''' </summary>
        Public Shared Function Format2Dezimal(ByVal p_Zahl As Double) As String
            Return Format2Dezimal(CDec(p_Zahl))
        End Function

        ''' <summary>
        ''' Ein Messwert (Spannung, Strom) für den Ausdruck: mit zwei Nachkommastellen wie Format2Dezimal.
        ''' </summary>
        Public Shared Function formatiere(ByVal p_Wert As Object) As String
            Return Format2Dezimal(CDec(p_Wert))
        End Function

    End Class

End Namespace
