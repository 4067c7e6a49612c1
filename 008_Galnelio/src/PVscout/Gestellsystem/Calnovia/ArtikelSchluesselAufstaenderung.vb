Namespace PVscout.Artikel
    ''' <summary>
    ''' Article keys that the Calnovia stand system (PVscout.Gestellsystem.Calnovia.Aufstaenderung) reads as
    ''' Artikel.X for its parts list; each holds its own name.
    ''' </summary>
    Public Module ArtikelSchluesselAufstaenderung
        Public Const M6_ANGLE_WASHER As String = "M6_ANGLE_WASHER"
        Public Const PROFILE_SLOT_NUT As String = "PROFILE_SLOT_NUT"
        Public Const M8_35 As String = "M8_35"
        Public Const M8_35_Alu As String = "M8_35_Alu"
        Public Const FLUKE_TERMINATOR_KP_STEALTH As String = "FLUKE_TERMINATOR_KP_STEALTH"
        Public Const SHEETMETAL_TERMINATOR_KP As String = "SHEETMETAL_TERMINATOR_KP"
    End Module
End Namespace
