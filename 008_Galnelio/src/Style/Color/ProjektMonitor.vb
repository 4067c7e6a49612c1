' Supplies project monitor colours through shared functions, each returning a fixed
' System.Drawing.Color.
Namespace Style.Color
Public Class ProjektMonitor


#Region "Properties"

    ''' <summary>
    ''' The highlight back colour and the highlight fore colour are both Color.White.
    ''' </summary>
    Public Shared Function getProjektMonitorHighlightBackColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    Public Shared Function getProjektMonitorBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' Built from 0,0,0 rather than Color.Black, so ToArgb matches Color.Black but Color.Equals
    ''' does not.
    ''' </summary>
    Public Shared Function getProjektMonitorForecolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    Public Shared Function getProjektMonitorHighlightForecolor() As Drawing.Color
        Return Drawing.Color.White
    End Function

    Public Shared Function getProjektMonitorLineBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

#End Region


End Class
End Namespace
