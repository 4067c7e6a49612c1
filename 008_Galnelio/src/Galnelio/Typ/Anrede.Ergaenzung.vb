Namespace Galnelio.Typ

Partial Public Class Anrede

    ''' <summary>Used by the shared constructor (FRAU, HERR): a salutation with its text key.</summary>
    Public Sub New(ByVal p_TextKey As String)
        m_TextKey = p_TextKey
    End Sub

End Class

End Namespace
