Partial Public Class FrmWechselrichter

    ''' <summary>
    ''' Die verborgenen Texte der Maske (Registerkarten, Zahlenformate) nach ihrer Nummer. Entschlüsselt
    ''' nichts: gibt die Nummer als Text zurück.
    ''' </summary>
    Private Function RS(ByVal p_Nummer As Integer) As String
        Return p_Nummer.ToString()
    End Function

End Class
