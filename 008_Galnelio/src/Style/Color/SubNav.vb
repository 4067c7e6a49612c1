' Supplies the colour palette for sub-navigation items through shared functions. Some return fixed
' RGB values and others pass on colours from Allgemein and Button, so sub-navigation follows the
' general theme. Two of the functions choose their result from the
' ModStyleVerwaltung.PVscout20Design flag, so they return the matching design only after that flag
' is set. Nothing is cached here, and each call fetches or builds its value again.
Option Strict On
Imports System.Drawing
Namespace Style.Color
Public Class SubNav

#Region "SubNav"

    ''' <summary>
    ''' The top and bottom highlight colours are the same blue (119, 147, 200), which the arrow
    ''' background below also uses.
    ''' </summary>
    Public Shared Function getSubNavItemTopHighlightBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200) ' lightBlue
    End Function
    Public Shared Function getSubNavItemBottomHighlightBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200) ' lightBlue
    End Function
    ''' <summary>
    ''' The highlight text reuses the general second default back colour, the same value that is
    ''' returned for item backgrounds.
    ''' </summary>
    Public Shared Function getSubNavHighlightForeColor() As System.Drawing.Color
        Return Allgemein.getDefaultSecondDefaultBackColor
    End Function

    Public Shared Function getSubNavHighlightBackColor() As System.Drawing.Color
        Return Allgemein.getHighlightBackColor()
    End Function

    Public Shared Function getSubNavItemBackColor() As System.Drawing.Color
        Return Allgemein.getDefaultSecondDefaultBackColor
    End Function

    Public Shared Function getSubNavBackColor() As System.Drawing.Color
        Return Allgemein.getDefaultBackColor()
    End Function
    Public Shared Function getSubNavForeColor() As System.Drawing.Color
        Return Allgemein.getDefaultForeColor()
    End Function

    Public Shared Function getSubNavAktiveForeColor() As System.Drawing.Color
        Return Allgemein.getDefaultForeColor()
    End Function

    ''' <summary>
    ''' With PVscout20Design set, the active background is the second default back colour; otherwise
    ''' it uses the second default fore colour as a background.
    ''' </summary>
    Public Shared Function getSubNavAktivBackColor() As System.Drawing.Color
        If ModStyleVerwaltung.PVscout20Design Then
            Return Allgemein.getDefaultSecondDefaultBackColor
        Else
            Return Allgemein.getSecondDefaultForeColor
        End If
    End Function

    ''' <summary>
    ''' Makes the same flag decision as the active background, but the PVscout20Design branch takes
    ''' the second highlight back colour instead.
    ''' </summary>
    Public Shared Function getSubNavAktivHighlightBackColor() As System.Drawing.Color
        If ModStyleVerwaltung.PVscout20Design Then
            Return Allgemein.getHighlightSecondBackColor()
        Else
            Return Allgemein.getSecondDefaultForeColor
        End If
    End Function
    Public Shared Function getSubNavHighlightAktiveBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(227, 0, 0)
    End Function

    ''' <summary>
    ''' The active and default borders both return the same black.
    ''' </summary>
    Public Shared Function getSubNavAktiveBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    Public Shared Function getSubNavDefaulteBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' Ties the active highlight border to the button mouse-enter back colour, so changing that
    ''' button colour also changes this border.
    ''' </summary>
    Public Shared Function getSubNavAktiveHighlightBorderColor() As System.Drawing.Color
        Return Button.getButtonBackColorMouseEnter
    End Function

    Public Shared Function getSubNavPfeilBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
    Public Shared Function getSubNavPfeilBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function


    Public Shared Function getSubNavHighlightColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    Public Shared Function getSubNavLineBackColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    Public Shared Function getSubNavHistoryBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245) ' Weißer Rauch 
    End Function


#End Region


End Class
End Namespace
