Namespace Style.Align

    ''' <summary>
    ''' Stellt die Ausrichtung der Elemente dar, die dror allgemein in unserem design verwendet werden.
    ''' </summary>
    Public Class Allgemein
        ''' <summary>
        ''' Nav delegates here, so changing this also changes the navigation gradients.
        ''' </summary>
        Public Shared Function getLinearGradientModeHorizontal() As Drawing2D.LinearGradientMode
            Return Drawing2D.LinearGradientMode.Horizontal
        End Function

        Public Shared Function getLinearGradientModVertical() As Drawing2D.LinearGradientMode
            Return Drawing2D.LinearGradientMode.Vertical

        End Function

        Public Shared Function getInhaltHeaderGradientStyle() As Drawing2D.LinearGradientMode
            ' Horizontal blends left to right, matching getInhaltHeadColorLeft and
            ' getInhaltHeadColorRight.
            Return getLinearGradientModeHorizontal()
        End Function
    End Class
End Namespace
