Namespace PVscout.Gestellsystem.Zenlalio
    ''' <summary>
    ''' Article keys of the TRfix roof anchors that TRfixEinlagigTrapez lists by name; each holds its own name.
    ''' </summary>
    Public NotInheritable Class English
        Public Const TRFIX_EL_NAME As String = "TRFIX_EL_NAME"
        Public Const TRFIX_EL_NAME_TRAPEZ As String = "TRFIX_EL_NAME_TRAPEZ"
        Public Const TRFIX_EL_NAME_TRAPEZ_LANG As String = "TRFIX_EL_NAME_TRAPEZ_LANG"
        Public Const TRFIX_EL_NAME_TRAPEZ_S As String = "TRFIX_EL_NAME_TRAPEZ_S"
    End Class
End Namespace
