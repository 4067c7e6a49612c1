''' <summary>
''' Liefert die verborgenen Texte des Programms. Entschlüsselt wird nichts: der Text ist die Nummer.
''' </summary>
Public Module StringDecoder

    Public Function GetString(ByVal p_Nummer As Integer) As String
        Return p_Nummer.ToString()
    End Function

End Module
