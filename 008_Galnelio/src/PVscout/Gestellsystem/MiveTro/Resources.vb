Namespace PVscout.Gestellsystem.MiveTro
    ''' <summary>
    ''' Keys that the MiveTro east-west stand system reads as Resources.X: article keys of its parts list and
    ''' the XML element names of its settings; each holds its own name.
    ''' </summary>
    Public NotInheritable Class Resources
        Public Const AufstaenderungWinkel As String = "AufstaenderungWinkel"
        Public Const EndKlemmeOstWest As String = "EndKlemmeOstWest"
        Public Const Kombimutter10 As String = "Kombimutter10"
        Public Const MittelKlemmeOstWest As String = "MittelKlemmeOstWest"
        Public Const RevisionsgangBreite_mm As String = "RevisionsgangBreite_mm"
        Public Const SchraubeDreieckM6x25 As String = "SchraubeDreieckM6x25"
        Public Const TSchraube10X90 As String = "TSchraube10X90"
        Public Const Winkel_Grad As String = "Winkel_Grad"
    End Class
End Namespace
