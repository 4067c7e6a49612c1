Namespace Galnelio.Typ

    Partial Public Class Verpolungsschutz

        ''' <summary>
        ''' Wert mit dem Textschlüssel p_TextKey (geschrieben nach den Aufrufern: so bauen die gemeinsamen Instanzen sich auf).
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

    End Class

End Namespace
