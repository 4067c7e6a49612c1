' Supplies navigation history colours through shared functions. Apart from
' getNavHistoryPfeilBackColor, which reads Allgemein.getHighlightBackColor, each returns one of
' two RGB literals, 119,147,200 or 245,245,245, written out separately in every member.
Namespace Style.Color
Public Class NavHistory

#Region "Properties"

    ''' <summary>
    ''' Delegates, so this value follows Allgemein.getHighlightBackColor rather than the literals
    ''' below.
    ''' </summary>
    Public Shared Function getNavHistoryPfeilBackColor() As System.Drawing.Color
        Return Allgemein.getHighlightBackColor
    End Function

    Public Shared Function getSubNavHistoryBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    Public Shared Function getNavHistoryLineBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' Returns the same value as getNavHistoryForeColor, and getNavHistoryHighlightBackcolor
    ''' matches getNavHistoryBackcolor, so the highlight and normal pairs are identical.
    ''' </summary>
    Public Shared Function getNavHistoryHighlightForecolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getNavHistoryForeColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getNavHistoryHighlightBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' The Pfeil highlight value matches the Pfeil border, line and border colours at 119,147,200.
    ''' </summary>
    Public Shared Function getNavHistoryPfeilHighlightBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getNavHistoryPfeilBodercolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getNavHistoryBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    Public Shared Function getNavHistoryBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

#End Region


End Class
End Namespace
