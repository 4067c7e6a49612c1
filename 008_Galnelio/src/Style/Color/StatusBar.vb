Namespace Style.Color
''' <summary>
''' Enthält alle Stylecolor für Statusbar
''' </summary>
''' <remarks></remarks>
Public Class StatusBar

#Region "Globale properties und Funktionen"


    ''' <summary>
    ''' Ermittelt die Hintergrundfarbe des SubNavs auf der linken Seite
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarBackColorLeft() As System.Drawing.Color
        ' This delegates to SubNav.getSubNavBackColor on every call, so the left status bar area
        ' always follows the sub navigation colour.
        Return SubNav.getSubNavBackColor
    End Function


    ''' <summary>
    ''' Standard-Textfarbe
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarForecolor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    ''' <summary>
    ''' Hintergrundfarbe des Atomicteils des SubNavs
    ''' </summary>
    ''' <returns>>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarBackColorSpacer() As System.Drawing.Color
        ' This is the same white as getStatusBarForecolor.
        Return System.Drawing.Color.White
    End Function

    ''' <summary>
    ''' Hintergrundfarbe des SubNavs
    ''' </summary>
    ''' <returns>>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarBackColorSubNav() As System.Drawing.Color
        ' This is the same 204, 204, 192 as Roof.getRoofFrameBackColor, defined separately.
        Return System.Drawing.Color.FromArgb(204, 204, 192)
    End Function

    ''' <summary>
    ''' Hintergrundfarbe der Fläche zwischen Haupt- und SubNav
    ''' </summary>
    ''' <returns>>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarBackColorContent() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(139, 139, 139)
    End Function
    ''' <summary>
    ''' Dieser Wert scheint nicht gebraucht zu werden
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarBackColorDefault() As System.Drawing.Color
        ' This is the same RGB 139, 139, 139 as getStatusBarBackColorContent, kept as a separate
        ' value so one can change without the other.
        Return System.Drawing.Color.FromArgb(139, 139, 139)
    End Function
   
    ''' <summary>
    ''' Autos - Statusbar
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarHighlightForeColor() As System.Drawing.Color
        Return System.Drawing.Color.Black
    End Function

    ''' <summary>
    ''' Farbe des Highlight-Balkens, um anzuzeigen, welche Seite man gerade aufgerufen hat
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusBarHighlightPfeilBackcColor() As System.Drawing.Color
        ' This is the same red 227, 0, 0 as the rail and rafter colours in Roof. Each is defined
        ' on its own, so a shared red has to be changed in every place.
        Return System.Drawing.Color.FromArgb(227, 0, 0)
    End Function


#End Region

End Class
End Namespace
