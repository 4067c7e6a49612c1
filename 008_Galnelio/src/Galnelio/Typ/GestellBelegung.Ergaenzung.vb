Namespace Galnelio.Typ

    Partial Public Class GestellBelegung

        ''' <summary>Leere Gestellbelegung, die die Systeme anlegen und füllen (oder per ReadXml lesen); Wert -1.</summary>
        Public Sub New()
        End Sub

        ''' <summary>Kopie mit Textschlüssel und Wert des Originals (Copy).</summary>
        Public Sub New(ByVal p_GestellBelegung As GestellBelegung)
            m_TextKey = p_GestellBelegung.m_TextKey
            m_Value = p_GestellBelegung.m_Value
        End Sub

    End Class

End Namespace
