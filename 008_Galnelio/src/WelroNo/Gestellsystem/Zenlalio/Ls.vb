Namespace PVscout.Gestellsystem.Zenlalio

    ''' <summary>
    ''' Die Texte, die die Ballastierung unter einer Nummer nachschlägt. Verborgene Texte werden
    ''' nicht entschlüsselt: C gibt die Nummer als Text zurück.
    ''' </summary>
    Public NotInheritable Class Ls

        Public Shared Function C(ByVal p_Nummer As Integer) As String
            Return p_Nummer.ToString()
        End Function

    End Class

End Namespace
