' Supplies fixed form colours through shared functions; each call builds a new
' System.Drawing.Color, so no instance or stored state is involved.
Namespace Style.Color
Public Class Form
#Region "Properties"

    Public Shared Function getFrmBackColor() As Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    Public Shared Function getFrmSpacerTopBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(227, 0, 0)
    End Function

    ''' <summary>
    ''' Same RGB as getFrmSpacerTopBackColor, but it is a separate literal, so changing one leaves
    ''' the other as it was.
    ''' </summary>
    Public Shared Function getFrmUpSpacerBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(227, 0, 0)
    End Function

    Public Shared Function getFrmHeaderForeColor() As System.Drawing.Color
        Return Drawing.Color.White
    End Function

    Public Shared Function getFrmFooterForeColor() As System.Drawing.Color
        Return Drawing.Color.Black
    End Function


#End Region


End Class
End Namespace
