' Supplies fixed colours for three plan tables (financing, result and liquidity), each with the
' same six roles: title, three heading levels, and odd and even row backgrounds. Every function
' builds a new opaque colour, because the three-argument FromArgb sets alpha to 255, and keeps no
' state, so the getters can be called in any order. All three even-row colours are the same light
' grey, each written as its own literal.
Namespace Style.Color
Public Class PVProfitControl
    Public Shared Function getFinancingPlanTableTitleColor() As System.Drawing.Color
        Return System.Drawing.Color.Orange
    End Function
    ''' <summary>
    ''' Headings 1 to 3 keep red at 255 and raise green from 102 to 152 to 204, so each deeper
    ''' heading level is a lighter orange than the one above it.
    ''' </summary>
    Public Shared Function getFinancingPlanTableHeading1Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 102, 0)
    End Function
    Public Shared Function getFinancingPlanTableHeading2Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 152, 0)

    End Function
    Public Shared Function getFinancingPlanTableHeading3Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 204, 0)
    End Function
    Public Shared Function getFinancingPlanTableOddColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 204)
    End Function
    Public Shared Function getFinancingPlanTableEvenColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(238, 238, 238)
    End Function

    Public Shared Function getResultPlanTableTitleColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(51, 68, 119)
    End Function
    ''' <summary>
    ''' Same value as the result-plan title, so the title and the first heading show the same colour
    ''' unless both literals are changed together.
    ''' </summary>
    Public Shared Function getResultPlanTableHeading1Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(51, 68, 119)
    End Function
    Public Shared Function getResultPlanTableHeading2Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(51, 85, 204)
    End Function
    Public Shared Function getResultPlanTableHeading3Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 119, 187)
    End Function
    Public Shared Function getResultPlanTableOddColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(204, 238, 255)
    End Function
    Public Shared Function getResultPlanTableEvenColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(238, 238, 238)
    End Function

    Public Shared Function getLiquidityPlanTableTitleColor() As System.Drawing.Color
        Return System.Drawing.Color.Gray
    End Function
    Public Shared Function getLiquidityPlanTableHeading1Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(34, 34, 34)
    End Function
    Public Shared Function getLiquidityPlanTableHeading2Color() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(170, 170, 170)
    End Function
    Public Shared Function getLiquidityPlanTableHeading3Color() As System.Drawing.Color
        ' Heading 3 equals the even-row colour (238, 238, 238), so third-level heading rows look
        ' like even data rows.
        Return System.Drawing.Color.FromArgb(238, 238, 238)
    End Function
    Public Shared Function getLiquidityPlanTableOddColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(204, 204, 204)
    End Function
    Public Shared Function getLiquidityPlanTableEvenColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(238, 238, 238)
    End Function

End Class
End Namespace
