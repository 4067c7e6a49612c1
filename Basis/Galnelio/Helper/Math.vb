Namespace Galnelio.Helper
    ''' <summary>
    ''' Winkelumrechnung zwischen Grad und Bogenmaß
    ''' </summary>
    Public Module Math
        Public Function rad(ByVal p_grad As Double) As Double
            Return p_grad * System.Math.PI / 180.0
        End Function

        Public Function grad(ByVal p_rad As Double) As Double
            Return p_rad * 180.0 / System.Math.PI
        End Function
    End Module
End Namespace
