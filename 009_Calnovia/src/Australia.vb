''' <summary>
''' Derives coefficient values from a tilt angle. Each three-entry table holds values at 0, 15 and
''' 30 degrees, and the constructor interpolates linearly between the two entries around the angle.
''' Results go into cf1, cf2, the six-entry cpNet array and four Hebelarm values. They are computed
''' once here and change afterwards only through the property setters.
''' </summary>
Public Class Australia

    Private mcf1 As Double
    Private mcf2 As Double
    Private mcpNet(5) As [Double]
    Private mHebelarm(3) As [Double]

    Public Sub New(neigungswinkel As Integer)
        Dim neigaNR1 As [Double]() = {-0.3, -1.0, -2.2}
        Dim cpNet1 As [Double]() = {0.4}
        Dim neigbNR1 As [Double]() = {-1.0, -1.5, -2.7}
        Dim cpNet2 As [Double]() = {0.4}
        Dim neigcNR1 As [Double]() = {-0.4, -0.6, -1.1}
        Dim neigfi As [Double]() = {0, 0, -0.2}
        Dim neigcNR2 As [Double]() = {-0.8, -1.0, -1.3}
        Dim cpNet4 As [Double]() = {0.4, 0.2, 0}
        Dim neigaNR2 As [Double]() = {-0.3, 0.8, 1.6}
        Dim cpNet3 As [Double]() = {0.4}
        Dim neigcNR3 As [Double]() = {-1.0, 0.8, 1.6}
        Dim cpNet5 As [Double]() = {0.4}
        Dim neigbNR2 As [Double]() = {-0.4, 0.4, 0.8}
        Dim cpNet6 As [Double]() = {0}
        Dim neigbNR3 As [Double]() = {-0.8, -0.2, 0}
        Dim cpNet7 As [Double]() = {0.4}

        Dim WeLi As Integer
        Dim WeRe As Integer

        ' Angles below 15 use the 0 to 15 segment (WeRe 0). Other angles use the 15 to 30 segment,
        ' with WeLi counted from 15. Angles above 30 extrapolate along the last segment and
        ' negative angles along the first, since no index goes past 2.
        If (neigungswinkel < 15) Then
            WeLi = CInt(neigungswinkel)
            WeRe = 0
        Else
            WeLi = CInt(neigungswinkel - 15)
            WeRe = 1
        End If

        ' Example for angle 10: a1 = -0.3 + 10 * 1.1 / 15 ≈ 0.433 and b1 = -0.4 + 10 * 0.8 / 15 ≈
        ' 0.133, so cf1 ≈ 0.283.
        Dim a1 As [Double] = neigaNR2(WeRe) + WeLi * (neigaNR2(WeRe + 1) - neigaNR2(WeRe)) / 15
        Dim b1 As [Double] = neigbNR2(WeRe) + WeLi * (neigbNR2(WeRe + 1) - neigbNR2(WeRe)) / 15
        mcf1 = (a1 + b1) / 2

        Dim a2 As [Double] = neigaNR1(WeRe) + WeLi * (neigaNR1(WeRe + 1) - neigaNR1(WeRe)) / 15
        Dim b2 As [Double] = neigbNR1(WeRe) + WeLi * (neigbNR1(WeRe + 1) - neigbNR1(WeRe)) / 15
        mcf2 = (a2 + b2) / 2

        Dim p1 As [Double] = neigcNR3(WeRe) + WeLi * (neigcNR3(WeRe + 1) - neigcNR3(WeRe)) / 15

        mcpNet(0) = Statik.GetMaxValue({a1, p1, cpNet1(0), cpNet4(0)})
        mcpNet(1) = Statik.GetMinValue({a2, b2, neigcNR3(0), neigbNR3(0)})
        ' Entries 2 to 5 repeat the first two results alternately, so even indices hold one value
        ' and odd indices the other.
        mcpNet(2) = mcpNet(0)
        mcpNet(3) = mcpNet(1)
        mcpNet(4) = mcpNet(0)
        mcpNet(5) = mcpNet(1)

        Dim p2 As [Double] = neigcNR2(WeRe) + WeLi * (neigcNR2(WeRe + 1) - neigcNR2(WeRe)) / 15

        Dim Pres(1) As [Double]
        ' These ratios divide by a sum of interpolated values; when that sum is zero, Double
        ' division yields Infinity or NaN rather than an exception.
        mHebelarm(0) = ((p2 * 0.5 * 0.25) + (b2 * 0.75 * 0.5)) / ((0.5 * b2) + (0.5 * p2))
        mHebelarm(1) = 0.125 * (b2 - p2) / (b2 + p2) * 2
        Dim Suct(1) As [Double]
        mHebelarm(2) = ((a1 * 0.5 * 0.25) + (b1 * 0.75 * 0.5)) / ((0.5 * b1) + (0.5 * a1))
        mHebelarm(3) = 0.125 * (a1 - b1) / (a1 + b1) * 2

    End Sub

    Public Property cf1() As [Double]
        Get
            Return mcf1
        End Get
        Set(value As [Double])
            mcf1 = value
        End Set
    End Property

    Public Property cf2() As [Double]
        Get
            Return mcf2
        End Get
        Set(value As [Double])
            mcf2 = value
        End Set
    End Property

    Public Property cpNet() As [Double]()
        Get
            ' The getter hands out the internal array itself, so writes by callers change this
            ' object; Hebelarm behaves the same.
            Return mcpNet
        End Get
        Set(value As [Double]())
            mcpNet = value
        End Set
    End Property

    Public Property Hebelarm() As [Double]()
        Get
            Return mHebelarm
        End Get
        Set(value As [Double]())
            mHebelarm = value
        End Set
    End Property

End Class
