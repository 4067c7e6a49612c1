' Picks quick-tip colours: text and title colours depend on PVscout20Design(). When it returns
' True they take the company default fore colour from c_FirmenEinstellungen.farbeinstellungen, and
' otherwise black. The background is fixed.
Namespace Style.Color
Public Class QuickTip
    Public Shared Function getQuickTipForecolor() As System.Drawing.Color
        If PVscout20Design() Then
            Return c_FirmenEinstellungen.farbeinstellungen.defaultForeColor
        Else
            Return System.Drawing.Color.Black
        End If
    End Function

    Public Shared Function getQuicktipBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' Repeats the body-text logic instead of calling getQuickTipForecolor, so a change to one does
    ''' not carry over to the other.
    ''' </summary>
    Public Shared Function getQuicktipTitleForecolor() As System.Drawing.Color
        If PVscout20Design() Then
            Return c_FirmenEinstellungen.farbeinstellungen.defaultForeColor
        Else
            Return System.Drawing.Color.Black
        End If
    End Function

End Class
End Namespace
