''' <summary>
''' Verborgene Texte der Lizenzprüfung (Adressen, Parameternamen, Antwortcodes des Servers).
''' </summary>
Public Class GlobaleKonstantenLizenz

    ''' <summary>
    ''' Entschlüsselt nichts: gibt die Nummer des Textes als Text zurück.
    ''' </summary>
    Public Shared Function GetValueEncr(ByVal p_Nummer As Integer) As String
        Return CStr(p_Nummer)
    End Function

End Class
