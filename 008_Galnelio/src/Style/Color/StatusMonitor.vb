' Supplies fixed colours for a status monitor through shared functions. The background and the
' line background return the same light grey RGB value, and the text colour is black.
Option Strict On
Imports System.Drawing
Namespace Style.Color
Public Class StatusMonitor

    Public Shared Function getStatusMonitorBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245) ' Weißer Rauch 
    End Function

    Public Shared Function getStatusMonitorForeColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function
    Public Shared Function getStatusMonitorLineBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245) ' Weißer Rauch 
    End Function

End Class
End Namespace
