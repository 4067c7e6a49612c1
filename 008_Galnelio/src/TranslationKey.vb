''' <summary>
''' Die Textschlüssel, unter denen der Modulfeld-Dialog (UserModulfeld) die Beschriftungen seiner
''' Ausrichtungsknöpfe holt; jeder trägt seinen eigenen Namen.
''' </summary>
Public NotInheritable Class TranslationKey

    Public Const hochformat As String = "hochformat"

    Public Const querformat As String = "querformat"

End Class
