Namespace Global.Galnelio.Helper

    ''' <summary>
    ''' Numbers as the drawing's XML holds them: culture-independent text, read back by
    ''' Helper.Tool.CastHelper.
    ''' </summary>
    Public Module Zahl

        Public Function GetZahlAlsStr(ByVal p_Zahl As Object) As String
            Return System.Convert.ToString(p_Zahl, System.Globalization.CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace
