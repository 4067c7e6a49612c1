Namespace Galnelio.Standort.Typ

    Partial Public Class Topologie

        Public Sub New(ByVal p_TextKey As String, ByVal p_value As Integer)
            m_TextKey = p_TextKey
            m_value = p_value
        End Sub

        ''' <summary>
        ''' Verborgener Text: liefert die Nummer als Text, ohne etwas zu entschlüsseln.
        ''' </summary>
        Private Shared Function DecodeString(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

    End Class

End Namespace
