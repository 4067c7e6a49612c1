' Holds one public string constant that names a manufacturer.
Namespace Galnelio
Public Module Konstanten

#Region "Konstanten"

    Public Const c_HerstellerSMA As String = "SMA Solar Technologie AG"

#End Region

End Module
End Namespace
