Namespace Data

    ''' <summary>
    ''' Elementnamen der gespeicherten Dachkonstruktion.
    ''' </summary>
    Public Class Get_XMLNode
        Public Const Dachkonstruktion As String = "Dachkonstruktion"
    End Class

End Namespace
