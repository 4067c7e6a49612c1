Namespace GUI.Auslegung

    ''' <summary>
    ''' Die verborgenen Texte der Auslegungsseite (Zahlenformate, Trenner) nach ihrer Nummer.
    ''' Entschlüsselt nichts: gibt die Nummer als Text zurück.
    ''' </summary>
    Friend Module LOCMAN4

        Friend Function [String](ByVal p_Nummer As Integer) As String
            Return p_Nummer.ToString()
        End Function

    End Module

End Namespace
