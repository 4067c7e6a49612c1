' Supplies gradient directions for navigation drawing: the header gradient is fixed vertical,
' while hover and navigation gradients follow the horizontal mode of Style.Align.Allgemein.
Namespace Style.Align
    Public Class Nav
        Public Shared Function getNavHeaderLinearGradientMode() As Drawing2D.LinearGradientMode
            Return Drawing2D.LinearGradientMode.Vertical

        End Function

        Public Shared Function getNavHeaderHoverLinearGradientMode() As Drawing2D.LinearGradientMode
            Return Allgemein.getLinearGradientModeHorizontal

        End Function


        Public Shared Function getNavLinearGradientMode() As Drawing2D.LinearGradientMode
            Return Allgemein.getLinearGradientModeHorizontal

        End Function
    End Class

End Namespace
