Partial Public Class UserGestellsystemWelvotiaGarleren

    ''' <summary>
    ''' Die Daten des Daches, dessen Gestell die Oberfläche gerade einstellt.
    ''' </summary>
    Private ReadOnly Property AktuellesDach() As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return Global.ModPVscout.getAktuellesDach()
        End Get
    End Property

End Class
