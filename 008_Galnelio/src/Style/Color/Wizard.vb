' Supplies wizard colours through shared functions. The mouse-over and default text, the border,
' and both arrow backgrounds all return the same blue (119, 147, 200), while the background is
' light grey.
Option Strict On
Imports System.Drawing
Namespace Style.Color
Public Class Wizard

#Region "wizard"

    ''' <summary>
    ''' The mouse-over and default text colours are equal, so hovering shows no colour change unless
    ''' one of these two values is edited.
    ''' </summary>
    Public Shared Function getWizardMouseOverForecolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
    Public Shared Function getWizardDefaultForecolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getWizardBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245) ' Weißer Rauch 
    End Function
    Public Shared Function getWizardBordercolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
    Public Shared Function getWizardPfeilDefaultBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
    Public Shared Function getWizardPfeilAktiveBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

#End Region

End Class
End Namespace
