Namespace PVscout.Gestellsystem.RALLATIX
    ''' <summary>
    ''' Keys of the RALLATIX article table that BasisGestellRallaTix looks up by name; each holds its own name.
    ''' </summary>
    Public NotInheritable Class Database_MPTECcommonSCHRAUBEN
        Public Const c_M6Kopierschraube22mm As String = "c_M6Kopierschraube22mm"
        Public Const c_M8Hammerkopfschraube As String = "c_M8Hammerkopfschraube"
        Public Const c_M8Schwertschraube As String = "c_M8Schwertschraube"
        Public Const c_SechskantDin961a2Ks As String = "c_SechskantDin961a2Ks"
        Public Const c_UnterlegscheibeDin125 As String = "c_UnterlegscheibeDin125"
        Public Const c_holzbauschraubeFuerDachhaken As String = "c_holzbauschraubeFuerDachhaken"
        Public Const c_holzbauschraubeFuerTrapezschuh As String = "c_holzbauschraubeFuerTrapezschuh"
    End Class
End Namespace
