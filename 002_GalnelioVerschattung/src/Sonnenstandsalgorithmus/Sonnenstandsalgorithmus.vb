Namespace Sonnenstandsalgorithmus
    ''' <summary>
    ''' Basis aller Sonnenstandsalgorithmen: Azimut und Sonnenhöhe in Grad für Zeitpunkt und Ort
    ''' </summary>
    Public MustInherit Class Sonnenstandsalgorithmus
        Public MustOverride Function Copy() As Sonnenstandsalgorithmus

        Public MustOverride Sub SunPosition(ByRef r_SunAzimuth As Double, ByRef r_SunHeight As Double, ByVal p_td As Date, ByVal p_lat As Double, ByVal p_lon As Double, ByVal p_timezone As Double)
    End Class
End Namespace
