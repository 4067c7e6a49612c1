' Supplies fixed menu bar colours through shared functions; two pairs of members differ only by
' the spelling Menue versus Menu.
Namespace Style.Color
Public Class MenuBar

#Region "Properties"

    Public Shared Function getMenuBarBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(17, 22, 87)
    End Function

    Public Shared Function getMenuBarBackColorLeft() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(227, 0, 0)
    End Function

    ''' <summary>
    ''' Returns 241,242,236, while getMenuBarBackColorRight returns 243,243,230, so the result
    ''' depends on which spelling a caller uses.
    ''' </summary>
    Public Shared Function getMenueBarBackColorRight() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(241, 242, 236)
    End Function

    ''' <summary>
    ''' Both Default variants return Color.White.
    ''' </summary>
    Public Shared Function getMenueBarBackColorDefault() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    Public Shared Function getMenuBarBackColorRight() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(243, 243, 230)
    End Function

    Public Shared Function getMenuBarBackColorDefault() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

#End Region

End Class
End Namespace
