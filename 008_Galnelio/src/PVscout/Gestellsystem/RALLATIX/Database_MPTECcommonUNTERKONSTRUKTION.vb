Namespace PVscout.Gestellsystem.RALLATIX
    ''' <summary>
    ''' Keys of the RALLATIX article table that BasisGestellRallaTix looks up by name; each holds its own name.
    ''' </summary>
    Public NotInheritable Class Database_MPTECcommonUNTERKONSTRUKTION
        Public Const c_480_MPPfoDachInt As String = "c_480_MPPfoDachInt"
        Public Const c_488_HorKreVerb As String = "c_488_HorKreVerb"
        Public Const c_488_XVerb As String = "c_488_XVerb"
        Public Const c_HorStr_Verbindermitte_14_c_430_784_l_920 As String = "c_HorStr_Verbindermitte_14_c_430_784_l_920"
        Public Const c_TrabergkonstruktionZuKlemmenMitLaenge_mm As String = "c_TrabergkonstruktionZuKlemmenMitLaenge_mm"
    End Class
End Namespace
