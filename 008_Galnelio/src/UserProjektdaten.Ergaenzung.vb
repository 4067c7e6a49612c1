Partial Class UserProjektdaten

    ' Used by UserProjektdaten.vb: the program settings that give the default
    ' lightning protection of new project data.
    Private ReadOnly Property Einstellungen As Galnelio.Settings
        Get
            Return ModPVscout.g_SettingsApplication
        End Get
    End Property

    ' Used by getProjektdaten: the project number and name the screen shows.
    Private ReadOnly Property Projektnummer As String
        Get
            Return Me.txtProjektnummer.Text
        End Get
    End Property

    Private ReadOnly Property Projektname As String
        Get
            Return Me.labProjektname.Text
        End Get
    End Property

End Class
