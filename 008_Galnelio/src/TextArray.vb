''' <summary>
''' Die verborgenen Texte der Ansprechpartnerverwaltung nach ihrer Nummer. Es wird nichts
''' entschlüsselt: get gibt die Nummer als Text zurück.
''' </summary>
Public NotInheritable Class TextArray

    Private Sub New()
    End Sub

    Public Shared Function [get](ByVal p_Nummer As Integer) As String
        Return CStr(p_Nummer)
    End Function

End Class
