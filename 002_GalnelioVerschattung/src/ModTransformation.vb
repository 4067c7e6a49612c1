''' <summary>
''' Projiziert Schatten werfende Objekte mit dem Sonnenstand auf die Dachfläche.
''' </summary>
Public Module ModTransformation

    ''' <summary>
    ''' Wirft die Eckpunkte (x, y in der Dachfläche, z senkrecht darüber, in Metern) in
    ''' Sonnenrichtung auf die Dachfläche. Ergebnis: je Eckpunkt i ein Viereck aus vier Punkten
    ''' (Ecke i, Ecke i+1, Schatten von Ecke i+1, Schatten von Ecke i) in Metern, wie
    ''' Dachzeichnung.Data.Shadow es zu einer Region zusammensetzt.
    ''' Steht die Sonne unter der Mindesthöhe über dem Horizont oder über der Dachfläche, fällt
    ''' kein Schatten: jeder Schattenpunkt liegt auf seiner Ecke, r_shadowLength ist 0.
    ''' </summary>
    ''' <param name="p_SolarElevation_bogenmass">Sonnenhöhe über dem Horizont</param>
    ''' <param name="p_SolarAzimuth_bogenmass">Sonnenazimut, von Nord im Uhrzeigersinn (Süd = Pi)</param>
    ''' <param name="r_shadowLength">Schattenlänge in der Dachfläche je Meter Höhe</param>
    ''' <param name="p_Ausrichtung_bogenmass">Azimut, in den die Dachfläche blickt (Süd = Pi)</param>
    ''' <param name="p_Neigung_bogenmass">Neigung der Dachfläche</param>
    Public Function berechneSchatten_bogenmass(ByVal p_SolarElevation_bogenmass As Double, _
                                               ByVal p_SolarAzimuth_bogenmass As Double, _
                                               ByRef r_shadowLength As Double, _
                                               ByVal p_Ausrichtung_bogenmass As Double, _
                                               ByVal p_Neigung_bogenmass As Double, _
                                               ByVal p_MinimaleElevationUeberHorizont_bogenmass As Double, _
                                               ByVal p_MinimaleElevationUeberDach_bogenmass As Double, _
                                               ByVal p_ShadowTime As Date, _
                                               ByVal p_Points3D_m As Point3D()) As List(Of PointF)
        Dim result As New List(Of PointF)
        If p_Points3D_m Is Nothing Then Return result

        ' Sonnenrichtung in Dachkoordinaten: x entlang der Traufe (bei Süddach nach Osten),
        ' y die Dachfläche hinauf, n die Flächennormale.
        Dim cosH As Double = System.Math.Cos(p_SolarElevation_bogenmass)
        Dim sinH As Double = System.Math.Sin(p_SolarElevation_bogenmass)
        Dim dAz As Double = p_SolarAzimuth_bogenmass - p_Ausrichtung_bogenmass
        Dim cosB As Double = System.Math.Cos(p_Neigung_bogenmass)
        Dim sinB As Double = System.Math.Sin(p_Neigung_bogenmass)
        Dim sx As Double = -cosH * System.Math.Sin(dAz)
        Dim sy As Double = -cosH * cosB * System.Math.Cos(dAz) + sinH * sinB
        Dim sn As Double = cosH * sinB * System.Math.Cos(dAz) + sinH * cosB

        Dim schattenFaellt As Boolean = p_SolarElevation_bogenmass >= p_MinimaleElevationUeberHorizont_bogenmass _
            AndAlso sn > 0 AndAlso System.Math.Asin(System.Math.Min(1.0, sn)) >= p_MinimaleElevationUeberDach_bogenmass

        ' Ein Punkt in Höhe z (lotrecht) liegt z*cos(Neigung) über der Fläche und z*sin(Neigung)
        ' weiter die Fläche hinauf; der Strahl zur Sonne trifft die Fläche nach t = z*cos/sn.
        ' Schattenverschiebung je Meter Höhe:
        Dim dx As Double = 0
        Dim dy As Double = 0
        r_shadowLength = 0
        If schattenFaellt Then
            dx = -cosB * sx / sn
            dy = sinB - cosB * sy / sn
            r_shadowLength = System.Math.Sqrt(dx * dx + dy * dy)
        End If

        Dim ecken As New List(Of PointF)
        Dim schatten As New List(Of PointF)
        For Each p As Point3D In p_Points3D_m
            Dim z As Double = CDbl(p.Z)
            ecken.Add(New PointF(CSng(p.X), CSng(p.Y)))
            If schattenFaellt Then
                schatten.Add(New PointF(CSng(CDbl(p.X) + z * dx), CSng(CDbl(p.Y) + z * dy)))
            Else
                schatten.Add(New PointF(CSng(p.X), CSng(p.Y)))
            End If
        Next

        For i As Integer = 0 To ecken.Count - 1
            Dim j As Integer = (i + 1) Mod ecken.Count
            result.Add(ecken(i))
            result.Add(ecken(j))
            result.Add(schatten(j))
            result.Add(schatten(i))
        Next
        Return result
    End Function

End Module
