' Used by ModPVscout.56 setProjektdateiNameMitPfad: the path of the project file that the
' order data are written next to, held for the program.
Partial Friend Class Globals

    Private Shared m_OrderDataNameMitPfad As String = String.Empty

    Public Shared ReadOnly Property OrderDataNameMitPfad As String
        Get
            Return m_OrderDataNameMitPfad
        End Get
    End Property

    Public Shared Sub setOrderDataNameMitPfad(ByVal p_NameMitPfad As String)
        m_OrderDataNameMitPfad = p_NameMitPfad
    End Sub

End Class
