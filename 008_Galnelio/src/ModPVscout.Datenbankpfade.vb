' Die Ordner, in die die Artikel-Importe des Moduls ihre Listen ablegen: die Datenbank des
' Anwenders und die des Programms (die Installationskopie, aus der der Start kopiert).
Partial Public Module ModPVscout

    ''' <summary>
    ''' Der Ordner der Speicher-Datenbank des Anwenders.
    ''' </summary>
    Public Function AkkuDatenbankPfad() As String
        Return getPfadDatabaseInklDirectorySeparatorChar()
    End Function

    ''' <summary>
    ''' Der Ordner der Datenbanken des Programms (die Installationskopie, aus der der Start kopiert).
    ''' </summary>
    Private Function getPfadDatabaseProgramm() As String
        Return IO.Path.Combine(getPfadCommonAnwenderDaten(), "Datenbank") & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' Der Ordner der Speicher-Datenbank des Programms.
    ''' </summary>
    Public Function AkkuDatenbankPfadLokal() As String
        Return getPfadDatabaseProgramm()
    End Function

    ''' <summary>
    ''' Der Ordner der Wechselrichterpaket-Datenbank des Anwenders.
    ''' </summary>
    Public Function getWechselrichterpaketDatenbankPfad() As String
        Return getPfadDatabaseInklDirectorySeparatorChar()
    End Function

    ''' <summary>
    ''' Der Ordner der Wechselrichterpaket-Datenbank des Programms.
    ''' </summary>
    Public Function getWechselrichterpaketDatenbankPfadProgramm() As String
        Return getPfadDatabaseProgramm()
    End Function

    ''' <summary>
    ''' Der Ordner, in dem der Wechselrichter-Import seine Liste ablegt.
    ''' </summary>
    Public ReadOnly Property AnalyseObjectPfad As String
        Get
            Return getPfadDatabaseInklDirectorySeparatorChar()
        End Get
    End Property

End Module
