Namespace GUI.PVGenerator
Partial Class UserDachZeichnung

    ''' <summary>
    ''' Der Hauptrahmen des Programmfensters, in dessen Statusmonitor die Dachzeichnung ihre Warnungen zeigt.
    ''' </summary>
    Private ReadOnly Property getFromMainFrame As Galnelio.Controls.Navigation.UserMainFrame
        Get
            Return Global.ModPVscout.g_dlgMain.MainFrame
        End Get
    End Property

End Class
End Namespace
