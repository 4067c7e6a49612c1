''' <summary>
''' Texte der eingestellten Sprache zu einem Textschlüssel (der Quicktip der Modulauswahl).
''' </summary>
Public NotInheritable Class ModLanguage

    Private Sub New()
    End Sub

    Public Shared Function GetString(ByVal p_TextKey As String) As String
        Return Global.PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

End Class
