Namespace Galnelio.Controls.StatusMonitor

    ' Constructor of the shared colour instances (OK, NOTOK ...): the name of the colour.
    Partial Public Class Farbe

        Public Sub New(ByVal p_ColorKey As String)
            Me.New()
            m_ColorKey = p_ColorKey
        End Sub

    End Class

End Namespace
