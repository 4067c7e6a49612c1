Partial Public Module ModPVscout

    ''' <summary>
    ''' Die Dachzeichnung des im Projekt selektierten Dachs (getAktuellesDach), unter den Namen, unter
    ''' denen die Generatordaten und die Gestellsystemmasken sie lesen.
    ''' </summary>
    Public ReadOnly Property AktuelleDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return getAktuellesDach()
        End Get
    End Property

    Public Function getAktuelleDachzeichnung() As PVscout.Dachzeichnung.DatenDachzeichnung
        Return getAktuellesDach()
    End Function

End Module
