' Supplies text box colours through shared functions. The error background comes from Allgemein's
' error fore colour, the highlight and default backgrounds share one light grey, and the disabled
' state uses LightGray.
Option Strict On
Imports System.Drawing
Namespace Style.Color
Public Class Textbox

#Region "TextBox"
    
    Public Shared Function getTextBoxErrorBackColor() As System.Drawing.Color
        Return Allgemein.getDefaultErrorForeColor()
    End Function

    Public Shared Function getTextBoxHighlightBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245) ' Weißer Rauch 
    End Function

    Public Shared Function getTextBoxDefaultBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245) ' Weißer Rauch 
    End Function
    Public Shared Function getTextBoxBackColorDisabled() As System.Drawing.Color
        Return System.Drawing.Color.LightGray
    End Function

    ''' <summary>
    ''' Both branches give black with RGB (0, 0, 0). The PVscout20Design branch returns an unnamed
    ''' colour, so Color.Equals against Color.Black is false there even though the pixels match.
    ''' </summary>
    Public Shared Function getTextBoxDefaultForeColor() As System.Drawing.Color
        If ModStyleVerwaltung.PVscout20Design = True Then
            Return System.Drawing.Color.FromArgb(0, 0, 0)
        Else
            Return System.Drawing.Color.Black
        End If
    End Function

#End Region


End Class
End Namespace
