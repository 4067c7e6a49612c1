Namespace Galnelio.Controls.StatusMonitor

    ' Constructor of the shared instances ALWAYS and NOTALWAYS.
    Partial Public Class Show

        Public Sub New(ByVal p_Immer As Boolean)
            Me.New()
            m_Show = CStr(p_Immer)
        End Sub

    End Class

End Namespace
