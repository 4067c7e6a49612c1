Namespace PVscout.Gestellsystem.IXRATEC
    ''' <summary>
    ''' Article keys of the fastening screws that ReLightOstWestAufstaenderung looks up by name (it imports
    ''' this class); each holds its own name.
    ''' </summary>
    Public NotInheritable Class Befestigungsschrauben
        Public Const ReLight_Hammerkopfschraube As String = "ReLight_Hammerkopfschraube"
    End Class
End Namespace
