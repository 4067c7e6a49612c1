Namespace Galnelio.Typ

    Partial Public Class ArtenVonDatum

        ''' <summary>Eine Art von Datum mit ihrem Textschlüssel (CHANGE, CREATE, PRINT, USER; Copy).</summary>
        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

    End Class

End Namespace
