Namespace Galnelio.Typ

Partial Public Class Anrede

    ''' <summary>Written from its caller (the shared constructor: FRAU, HERR): a salutation with its text key.</summary>
    Public Sub New(ByVal p_TextKey As String)
        m_TextKey = p_TextKey
    End Sub

End Class

End Namespace
