Partial Public Class FrmKreditkonditionen

    ' The texts the credit-conditions editor shows, given as their German text,
    ' in the set language (the text is its own key).
    Private Class Languages
        Public Shared Function Txt(ByVal p_Text As String) As String
            Return PVscout.Sprache.Sprache.getText(p_Text)
        End Function
    End Class

    ' A variant row's control that a delete had hidden is taken out of the
    ' dialog for good (removed from its container and disposed).
    Private Class Info
        Public Shared Sub removeInfo(ByVal p_Control As System.Windows.Forms.Control)
            If p_Control Is Nothing Then Return
            If p_Control.Parent IsNot Nothing Then p_Control.Parent.Controls.Remove(p_Control)
            p_Control.Dispose()
        End Sub
    End Class

End Class
