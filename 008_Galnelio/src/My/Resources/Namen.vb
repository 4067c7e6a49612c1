Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Textschlüssel der Statusmeldungen der Dachzeichnung (Titel, Text, Kanal, Link der Meldung zu Haken
    ''' pro m²; Einträge Namen_* in Resources.resx, jeder trägt seinen eigenen Namen).
    ''' </summary>
    Friend NotInheritable Class Namen

        Friend Shared ReadOnly Property Warnung() As String
            Get
                Return Resources.ResourceManager.GetString("Namen_Warnung", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property hakenProQmMax() As String
            Get
                Return Resources.ResourceManager.GetString("Namen_hakenProQmMax", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property PluginProjekt() As String
            Get
                Return Resources.ResourceManager.GetString("Namen_PluginProjekt", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property MehrInformationen() As String
            Get
                Return Resources.ResourceManager.GetString("Namen_MehrInformationen", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
