Partial Public Module ModPVscout

    ''' <summary>Das geöffnete Projekt (g_projekt); Nothing, solange keins angelegt oder geladen ist.</summary>
    Public ReadOnly Property aktuellesProjekt() As Projekt
        Get
            Return g_projekt
        End Get
    End Property

    ''' <summary>Ob ein Projekt angelegt oder geladen ist.</summary>
    Public Function istProjektGeoeffnet() As Boolean
        Return g_projekt IsNot Nothing
    End Function

    Public Function istProjektGeladen() As Boolean
        Return istProjektGeoeffnet()
    End Function

End Module
