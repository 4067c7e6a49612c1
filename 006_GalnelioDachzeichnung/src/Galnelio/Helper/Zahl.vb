Namespace Global.Galnelio.Helper

    ''' <summary>
    ''' Numbers as the drawing's XML holds them: text in the current culture, as the drawing reads
    ''' them back (CSng/CDbl).
    ''' </summary>
    Public Module Zahl

        Public Function GetZahlAlsStr(ByVal p_Zahl As Object) As String
            Return System.Convert.ToString(p_Zahl)
        End Function


        ''' <summary>The value with its decimals beyond p_Stellen cut off (not rounded), e.g. 1.23456 to 4 gives 1.2345.</summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function CutOff(ByVal p_Wert As Single, ByVal p_Stellen As Integer) As Single
            Dim faktor As Double = System.Math.Pow(10, p_Stellen)
            Return CSng(System.Math.Truncate(p_Wert * faktor) / faktor)
        End Function

    End Module

End Namespace
