Namespace Galnelio.Helper

    ''' <summary>
    ''' Werte mit ihrer Einheit als Text (die Kabelstrecken im Ausdruck der Auslegung).
    ''' </summary>
    Public NotInheritable Class Formatierer

        ''' <summary>
        ''' Der Wert im Zahlenformat p_Format (leer: das allgemeine Format), ein Leerzeichen und die Einheit.
        ''' </summary>
        Public Shared Function FormatiereWertMitEinheit(ByVal p_Wert As Decimal, ByVal p_Format As String, ByVal p_Einheit As String) As String
            Return p_Wert.ToString(p_Format) & " " & p_Einheit
        End Function

    End Class

End Namespace
