Namespace Galnelio.Typ

    Partial Public Class Belegung

        ''' <summary>Eine Belegung mit ihrem Textschlüssel und ihrem Wert (die Einträge der Auswahl).</summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_Value As Integer)
            m_TextKey = p_TextKey
            m_Value = p_Value
        End Sub

    End Class

End Namespace
