Namespace Galnelio.Controls

    Partial Class TextBox

        Private m_ToolTip As System.Windows.Forms.ToolTip

        ''' <summary>Zeigt p_text als Tooltip des Felds.</summary>
        Public Sub setToolTip(ByVal p_text As String)
            If m_ToolTip Is Nothing Then
                m_ToolTip = New System.Windows.Forms.ToolTip()
            End If
            m_ToolTip.SetToolTip(Me, p_text)
        End Sub

    End Class

End Namespace
