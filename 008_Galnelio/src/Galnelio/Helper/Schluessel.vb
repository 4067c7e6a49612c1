Namespace Galnelio.Helper
    ''' <summary>
    ''' Zusammengesetzte Schlüssel aus mehreren Teilen (z. B. Zeile und Spalte), die mit
    ''' Schluesseldelimiter verbunden und mit mySplitString wieder zerlegt werden.
    ''' </summary>
    Public Module Schluessel

        ''' <summary>Trennzeichen zwischen den Teilen eines Schlüssels; kommt in Zahlen nicht vor.</summary>
        Public Const Schluesseldelimiter As String = "|"

        ''' <summary>Zerlegt p_Schluessel an p_Trenner in seine Teile.</summary>
        Public Function mySplitString(ByVal p_Schluessel As String, ByVal p_Trenner As String) As String()
            Return p_Schluessel.Split(New String() {p_Trenner}, StringSplitOptions.None)
        End Function

    End Module
End Namespace
