Namespace PVscout.Gestellsystem.MiveTro
    ''' <summary>
    ''' Keys that the MiveTro two-layer clamp system reads by name (the support divider's article key, the
    ''' text key of the XML load warning); each holds its own name.
    ''' </summary>
    Public NotInheritable Class Messages
        Public Const ID_STUETZE_EINTEILER_MIVETRO As String = "ID_STUETZE_EINTEILER_MIVETRO"
        Public Const BASIS_LOAD_WARNING_XML As String = "BASIS_LOAD_WARNING_XML"
    End Class
End Namespace
