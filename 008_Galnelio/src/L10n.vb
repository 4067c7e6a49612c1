''' <summary>
''' Namen der XML-Elemente der Unterkonstruktion; jeder Name steht für sich selbst.
''' </summary>
Public NotInheritable Class L10n
    Public Const Dokumentation18212 As String = "Dokumentation18212"
    Public Const Dokumentation18214 As String = "Dokumentation18214"
    Public Const Dokumentation19902 As String = "Dokumentation19902"
End Class
