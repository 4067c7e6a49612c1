Namespace Galnelio.Controls.StatusMonitor

    ' Constructors that the shared message instances and the callers use.
    Partial Public Class Message

        ''' <summary>Nachricht aus einem Textschlüssel für einen Kanal.</summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_Multilingual As Boolean, ByVal p_Channel As String)
            Me.New()
            m_TextKey = p_TextKey
            m_Multilingual = p_Multilingual
            m_Channel = p_Channel
        End Sub

        ''' <summary>Wie oben, mit einem Verweis (Link) auf weitere Hilfe.</summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_Multilingual As Boolean, ByVal p_Channel As String, ByVal p_Link As String)
            Me.New(p_TextKey, p_Multilingual, p_Channel)
            m_Link = p_Link
        End Sub

        ''' <summary>Nachricht aus Textschlüssel, Wert und Einheit (Schlüssel) für einen Kanal.</summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_TextValue As String, ByVal p_TextUnit As String, ByVal p_Multilingual As Boolean, ByVal p_Channel As String)
            Me.New(p_TextKey, p_Multilingual, p_Channel)
            m_TextValue = p_TextValue
            m_TextUnit = p_TextUnit
        End Sub

    End Class

End Namespace
