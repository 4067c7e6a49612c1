Namespace Rh3Atikg8ghadGatgkjjz

    ''' <summary>
    ''' Stands for the lookup of the code's hidden strings (read by the roof drawing's rack type).
    ''' It decodes nothing: the number is returned as text.
    ''' </summary>
    Public Class VNgQ3d_agGVU7XSw9ls

        Public Shared Function PE8c8_RAMO_BAM(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

    End Class

End Namespace
