' Supplies navigation colours through shared functions. Most build an RGB literal anew on each
' call. getNavItemHoverBackColorLeft instead reads Button.getButtonBackColorMouseEnter, so it
' follows that class. Several members repeat the same value as separate literals, so a palette
' change has to be applied to each one.
Namespace Style.Color
Public Class Nav

#Region "Properties"

    ''' <summary>
    ''' Left and right header colours are equal here, and they also match getNavHeaderBorderColor
    ''' and getNavItemBackColor.
    ''' </summary>
    Public Shared Function getNavHeaderBackColorRight() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getNavHeaderBackColorLeft() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function SubNavLineBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    Public Shared Function getNavHeaderBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' Unlike the header pair, the item left and right values differ: 185 versus 231 in each
    ''' channel.
    ''' </summary>
    Public Shared Function getNavItemBackColorLeft() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(185, 185, 185)
    End Function

    Public Shared Function getNavItemBackColorRight() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(231, 231, 231)
    End Function

    Public Shared Function getNavItemBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getNavItemHoverBackColorRight() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 120, 2)
    End Function

    ''' <summary>
    ''' Delegates instead of holding a literal, so the left hover value changes with Button, while
    ''' the right one stays 255,120,2.
    ''' </summary>
    Public Shared Function getNavItemHoverBackColorLeft() As System.Drawing.Color
        Return Button.getButtonBackColorMouseEnter
    End Function

    Public Shared Function getNavItemHoverForeColor() As System.Drawing.Color
        Return Drawing.Color.White
    End Function

    Public Shared Function getNavItemAktiveBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' Has the same ARGB as the Color.White from getNavItemHoverForeColor and the same value as
    ''' getNavFontColor, yet it is built from numbers, so Color.Equals against Color.White is False.
    ''' </summary>
    Public Shared Function getNavItemDefaultForeColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    Public Shared Function getNavBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    Public Shared Function getNavBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(51, 67, 126)
    End Function

    Public Shared Function getNavFontColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    Public Shared Function getHighlightTextNav() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(217, 227, 234)
    End Function

#End Region


End Class
End Namespace
