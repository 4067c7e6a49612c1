Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherPraesentation

    ''' <summary>Richtet das Diagramm des gewählten Speichers ein: seine Daten werden geladen (LoadData); aus setAktiv/ReloadMe geschrieben.</summary>
    Private Sub initDiagramm(ByVal p_PVSpeicher As Object)
        Me.LoadData()
    End Sub

End Class
End Namespace
