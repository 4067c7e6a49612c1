''' <summary>
''' Die Produktdatenbanken: ihre Dateinamen im Datenbankordner und das Einlesen beim Start. Die
''' Dateinamen sind die, unter denen Galnelio.Helper.XML.Serialisation(Of List(Of X)) eine Liste
''' im Ordner ablegt ("Datenbank_" und der Name des Artikeltyps).
''' </summary>
Public Module db

    Public Const c_DateinameDatenbank_PVModule As String = "Datenbank_PVModul.dat"
    Public Const c_DateinameDatenbank_PVSpeicher As String = "Datenbank_PvSpeicher.dat"
    Public Const c_DateinameDatenbank_Modulverteiler As String = "Datenbank_Modulverteiler.dat"
    Public Const c_DateinameDatenbank_DCOptimizer As String = "Datenbank_DCOptimizer.dat"

    ''' <summary>
    ''' Der Ordner der Datenbanken mit Trennzeichen am Ende.
    ''' </summary>
    Public ReadOnly Property pfadLandaNexDatenbanken As String
        Get
            Return ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
        End Get
    End Property

    Public Function getDCOptimizerDbFileName() As String
        Return ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar() & c_DateinameDatenbank_DCOptimizer
    End Function

    ''' <summary>
    ''' Liest die Produktdatenbanken aus ihren Dateien neu ein.
    ''' </summary>
    Public Sub initializeDbFromXML()
        ModPVscout.reloadDatenbanken()
    End Sub

End Module
