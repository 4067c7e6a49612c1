' Supplies fixed group box colours through shared functions that each return a newly built
' System.Drawing.Color.
Namespace Style.Color
Public Class GroupBox

#Region "Properties"

    Public Shared Function getGroupBoxBackColorBottom() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' Holds the same ARGB as the Color.Black returned by getGroupBoxFooterBackcolor, but as an
    ''' unnamed colour, so Color.Equals between the two is False while their ToArgb() values match.
    ''' </summary>
    Public Shared Function getGroupBoxTitleBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    Public Shared Function getGroupBoxHighlightColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    Public Shared Function getGroupBoxBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 245, 245, 245)
    End Function

    Public Shared Function getGroupBoxFooterBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.Black
    End Function

#End Region


End Class
End Namespace
