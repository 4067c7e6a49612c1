''' <summary>
''' Namen der XML-Elemente der Gestellsystem-Artikel.
''' </summary>
Public NotInheritable Class XmlHelper
    Public NotInheritable Class XmlNames
        Public Const Artikel As String = "Artikel"
        Public Const Schraube As String = "Schraube"
    End Class
End Class
