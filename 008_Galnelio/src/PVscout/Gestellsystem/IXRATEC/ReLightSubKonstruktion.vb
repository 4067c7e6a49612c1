' Gathers the ReLight east-west sub-construction article keys as string constants, each value
' spelled exactly like its constant's name, so a value changed here changes which article the
' lookup finds while code using the constant stays the same.
Namespace PVscout.Gestellsystem.IXRATEC
    ''' <summary>
    ''' Article keys of the ReLight east-west sub-construction (supports, triangle, bracket, end and middle clamps)
    ''' that ReLightOstWestAufstaenderung looks up by name (it imports this class); each holds its own name.
    ''' </summary>
    Public NotInheritable Class ReLightSubKonstruktion
        Public Const ReLight_19 As String = "ReLight_19"
        Public Const ReLight_21 As String = "ReLight_21"
        Public Const ReLight_Dreieck As String = "ReLight_Dreieck"
        ''' <summary>
        ''' The Endklammer end clamps come in five numbered variants followed by Sonstige and
        ''' nurGenoppt; the mittig group below repeats these seven suffixes exactly, so one suffix
        ''' selects a key in either group.
        ''' </summary>
        Public Const ReLight_EndKlemme_Endklammer_35 As String = "ReLight_EndKlemme_Endklammer_35"
        Public Const ReLight_EndKlemme_Endklammer_40 As String = "ReLight_EndKlemme_Endklammer_40"
        Public Const ReLight_EndKlemme_Endklammer_42 As String = "ReLight_EndKlemme_Endklammer_42"
        Public Const ReLight_EndKlemme_Endklammer_45 As String = "ReLight_EndKlemme_Endklammer_45"
        Public Const ReLight_EndKlemme_Endklammer_50 As String = "ReLight_EndKlemme_Endklammer_50"
        Public Const ReLight_EndKlemme_Endklammer_Sonstige As String = "ReLight_EndKlemme_Endklammer_Sonstige"
        Public Const ReLight_EndKlemme_Endklammer_nurGenoppt As String = "ReLight_EndKlemme_Endklammer_nurGenoppt"
        ''' <summary>
        ''' The mittig end clamps use the same seven suffixes as the Endklammer group, in the same
        ''' order.
        ''' </summary>
        Public Const ReLight_EndKlemme_mittig_35 As String = "ReLight_EndKlemme_mittig_35"
        Public Const ReLight_EndKlemme_mittig_40 As String = "ReLight_EndKlemme_mittig_40"
        Public Const ReLight_EndKlemme_mittig_42 As String = "ReLight_EndKlemme_mittig_42"
        Public Const ReLight_EndKlemme_mittig_45 As String = "ReLight_EndKlemme_mittig_45"
        Public Const ReLight_EndKlemme_mittig_50 As String = "ReLight_EndKlemme_mittig_50"
        Public Const ReLight_EndKlemme_mittig_Sonstige As String = "ReLight_EndKlemme_mittig_Sonstige"
        Public Const ReLight_EndKlemme_mittig_nurGenoppt As String = "ReLight_EndKlemme_mittig_nurGenoppt"
        ''' <summary>
        ''' The bracket key carries no suffix, so it has only one variant here.
        ''' </summary>
        Public Const ReLight_Klammer As String = "ReLight_Klammer"
    End Class
End Namespace
