' Converts angles between degrees and radians. It also offers Double, Decimal, Single and Integer
' overloads of common numeric functions, each handing its call straight to System.Math, so
' results, rounding rules and exceptions are exactly those of System.Math.
Namespace Galnelio.Helper
    ''' <summary>
    ''' Winkelumrechnung zwischen Grad und Bogenmaß
    ''' </summary>
    Public Module Math
        ''' <summary>
        ''' Multiplies by π/180: rad(180) gives π, and rad(90) gives about 1.5708.
        ''' </summary>
        Public Function rad(ByVal p_grad As Double) As Double
            Return p_grad * System.Math.PI / 180.0
        End Function

        ''' <summary>
        ''' Inverse of rad: grad(System.Math.PI) gives 180, so rad and grad round-trip up to
        ''' floating-point error.
        ''' </summary>
        Public Function grad(ByVal p_rad As Double) As Double
            Return p_rad * 180.0 / System.Math.PI
        End Function

        ' Dateien, die Galnelio.Helper importieren, finden unter dem Namen Math dieses Modul vor
        ' System.Math; es reicht diese Funktionen daher an System.Math weiter.
        Public Function Abs(ByVal p_value As Double) As Double
            Return System.Math.Abs(p_value)
        End Function

        Public Function Max(ByVal p_a As Double, ByVal p_b As Double) As Double
            ' For Double, NaN as either argument makes Max return NaN.
            Return System.Math.Max(p_a, p_b)
        End Function

        Public Function Min(ByVal p_a As Double, ByVal p_b As Double) As Double
            Return System.Math.Min(p_a, p_b)
        End Function

        Public Function Abs(ByVal p_value As Decimal) As Decimal
            Return System.Math.Abs(p_value)
        End Function

        Public Function Max(ByVal p_a As Decimal, ByVal p_b As Decimal) As Decimal
            Return System.Math.Max(p_a, p_b)
        End Function

        Public Function Min(ByVal p_a As Decimal, ByVal p_b As Decimal) As Decimal
            Return System.Math.Min(p_a, p_b)
        End Function

        Public Function Abs(ByVal p_value As Single) As Single
            Return System.Math.Abs(p_value)
        End Function

        Public Function Max(ByVal p_a As Single, ByVal p_b As Single) As Single
            Return System.Math.Max(p_a, p_b)
        End Function

        Public Function Min(ByVal p_a As Single, ByVal p_b As Single) As Single
            Return System.Math.Min(p_a, p_b)
        End Function

        Public Function Abs(ByVal p_value As Integer) As Integer
            ' Integer.MinValue has no positive counterpart, so System.Math.Abs throws an
            ' OverflowException for it.
            Return System.Math.Abs(p_value)
        End Function

        Public Function Max(ByVal p_a As Integer, ByVal p_b As Integer) As Integer
            Return System.Math.Max(p_a, p_b)
        End Function

        Public Function Min(ByVal p_a As Integer, ByVal p_b As Integer) As Integer
            Return System.Math.Min(p_a, p_b)
        End Function

        ''' <summary>
        ''' Floor goes toward negative infinity: Floor(-1.5) is -2, while Ceiling(-1.5) is -1.
        ''' </summary>
        Public Function Floor(ByVal p_value As Double) As Double
            Return System.Math.Floor(p_value)
        End Function

        Public Function Ceiling(ByVal p_value As Double) As Double
            Return System.Math.Ceiling(p_value)
        End Function

        ''' <summary>
        ''' Without a MidpointRounding argument, System.Math.Round rounds halves to the even
        ''' neighbour: Round(2.5) is 2 and Round(3.5) is 4.
        ''' </summary>
        Public Function Round(ByVal p_value As Double) As Double
            Return System.Math.Round(p_value)
        End Function

        ''' <summary>
        ''' p_decimals must lie between 0 and 15 for Double, otherwise an
        ''' ArgumentOutOfRangeException is thrown; halves again go to the even neighbour.
        ''' </summary>
        Public Function Round(ByVal p_value As Double, ByVal p_decimals As Integer) As Double
            Return System.Math.Round(p_value, p_decimals)
        End Function

        Public Function Floor(ByVal p_value As Decimal) As Decimal
            Return System.Math.Floor(p_value)
        End Function

        Public Function Ceiling(ByVal p_value As Decimal) As Decimal
            Return System.Math.Ceiling(p_value)
        End Function

        Public Function Round(ByVal p_value As Decimal) As Decimal
            Return System.Math.Round(p_value)
        End Function

        ''' <summary>
        ''' For Decimal the allowed range of p_decimals is 0 to 28.
        ''' </summary>
        Public Function Round(ByVal p_value As Decimal, ByVal p_decimals As Integer) As Decimal
            Return System.Math.Round(p_value, p_decimals)
        End Function

        ''' <summary>
        ''' A negative argument yields NaN rather than an exception.
        ''' </summary>
        Public Function Sqrt(ByVal p_value As Double) As Double
            Return System.Math.Sqrt(p_value)
        End Function
    End Module
End Namespace
