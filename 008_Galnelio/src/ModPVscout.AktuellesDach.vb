Partial Public Module ModPVscout

    ''' <summary>
    ''' Die Dachzeichnung des im Projekt selektierten Dachs (getAktuellesDach), unter den Namen, unter
    ''' denen die Generatordaten und die Gestellsystemmasken sie lesen; ohne selektiertes Dach das Dach
    ''' der Generatordaten (g_projekt.Generator, das ModPVscout.15 dann anlegt und liest).
    ''' </summary>
    Public ReadOnly Property AktuelleDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            If getAktuellesDach() Is Nothing AndAlso g_projekt IsNot Nothing Then Return g_projekt.Generator.Dachzeichnung
            Return getAktuellesDach()
        End Get
    End Property

    Public Function getAktuelleDachzeichnung() As PVscout.Dachzeichnung.DatenDachzeichnung
        Return getAktuellesDach()
    End Function

End Module
