Namespace Galnelio.Typ

    Partial Public Class WechselrichterMontageort

        ''' <summary>
        ''' Wert mit dem Textschlüssel p_TextKey (so bauen die gemeinsamen Instanzen sich auf).
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

    End Class

End Namespace
