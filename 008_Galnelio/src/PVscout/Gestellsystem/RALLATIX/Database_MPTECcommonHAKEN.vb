Namespace PVscout.Gestellsystem.RALLATIX
    ''' <summary>
    ''' Keys of the RALLATIX article table that BasisGestellRallaTix looks up by name; each holds its own name.
    ''' </summary>
    Public NotInheritable Class Database_MPTECcommonHAKEN
        Public Const c_BfmEinschubhalter As String = "c_BfmEinschubhalter"
        Public Const c_BfmEinschubhalter_Schnee As String = "c_BfmEinschubhalter_Schnee"
        Public Const c_BfmHutprofil_Dachpfanne As String = "c_BfmHutprofil_Dachpfanne"
        Public Const c_BfmHutprofil_DachpfanneSchnee As String = "c_BfmHutprofil_DachpfanneSchnee"
        Public Const c_BfmTrapezschuh As String = "c_BfmTrapezschuh"
        Public Const c_Stockschraube As String = "c_Stockschraube"
        Public Const c_StockschraubeSchnee As String = "c_StockschraubeSchnee"
        Public Const c_stehfalzklemme As String = "c_stehfalzklemme"
    End Class
End Namespace
