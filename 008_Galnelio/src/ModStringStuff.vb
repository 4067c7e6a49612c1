''' <summary>
''' Aus dem Aufrufer (FrmInternetUpdate.7) geschrieben: Dateinamen aus den Pfaden des Datenbank-Updates.
''' </summary>
Public Module ModStringStuff

    Private Const c_Start As String = "Start_"

    ''' <summary>Der Dateiname des Pfads, ohne Verzeichnis.</summary>
    Public Function ExtractFilename(ByVal p_Pfad As String) As String
        Return System.IO.Path.GetFileName(p_Pfad)
    End Function

    ''' <summary>Der Dateiname des Pfads ohne das vorangestellte "Start_" der Startdatenbank.</summary>
    Public Function ExtractFilenameWithoutStart(ByVal p_Pfad As String) As String
        Dim name As String = ExtractFilename(p_Pfad)
        If name.StartsWith(c_Start, StringComparison.Ordinal) Then Return name.Substring(c_Start.Length)
        Return name
    End Function

End Module
