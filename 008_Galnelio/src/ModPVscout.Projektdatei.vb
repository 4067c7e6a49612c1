Imports Galnelio

''' <summary>
''' Ort und Name der Projektdateien für die Dialoge "Öffnen" und "Speichern unter".
''' </summary>
Partial Public Module ModPVscout

    ''' <summary>
    ''' Der Ordner, in dem Projekte gespeichert werden (Einstellung PfadProjektdateien).
    ''' </summary>
    Public Function GetSpeicherort() As String
        Return ModPfadangaben.getPfadProjekte()
    End Function

    ''' <summary>
    ''' Der Dateiname eines Projekts, das noch keinen Namen hat (ohne Endung; der Dialog hängt
    ''' die Endung des Filters an).
    ''' </summary>
    Public Function getStandardDateiname() As String
        Return "Projekt"
    End Function

    Public ReadOnly Property PfadProjekteStandard As String
        Get
            Return GetSpeicherort()
        End Get
    End Property

    ''' <summary>
    ''' Die zuletzt geöffnete oder gespeicherte Projektdatei (der erste Eintrag des
    ''' Projektverlaufs); ohne Verlauf ein neuer Name im Projektordner.
    ''' </summary>
    Public ReadOnly Property PfadLetzteProjektdatei As String
        Get
            Dim l_Verlauf As ProjektverlaufListe = Nothing
            Try
                Galnelio.Helper.XML.Serialisation(Of ProjektverlaufListe).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), l_Verlauf, Galnelio.Helper.XML.enumSerialisationType.Projektverlauf, False)
            Catch ex As Exception
                l_Verlauf = Nothing
            End Try
            If l_Verlauf IsNot Nothing AndAlso l_Verlauf.List.Count > 0 AndAlso Not String.IsNullOrEmpty(l_Verlauf.List(0).Name) Then
                Return l_Verlauf.List(0).Name
            End If
            Return System.IO.Path.Combine(PfadProjekteStandard, getStandardDateiname() & ApplicationFileInfo.Dateiendung)
        End Get
    End Property

    ''' <summary>
    ''' Öffnet die Projektdatei und nimmt sie in den Projektverlauf auf.
    ''' </summary>
    Public Function LoadProject(ByVal p_Datei As String, ByVal p_ProjectImport As Boolean) As Boolean
        If Not OpenProject(p_Datei, p_ProjectImport) Then Return False
        g_dlgMain.reloadProjekverlauf(p_Datei)
        Return True
    End Function

End Module
