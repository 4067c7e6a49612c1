''' <summary>
''' Aus dem Aufrufer (FrmInternetUpdate.7) geschrieben: Dateien und Verzeichnisse des Datenbank-Updates.
''' </summary>
Public Module ModFileAndPath

    ''' <summary>True, wenn die Datei da ist; ein leerer Pfad ergibt False.</summary>
    Public Function FileExists_Faster(ByVal p_Datei As String) As Boolean
        Return Not String.IsNullOrEmpty(p_Datei) AndAlso System.IO.File.Exists(p_Datei)
    End Function

    ''' <summary>Löscht die Datei, auch wenn sie schreibgeschützt ist.</summary>
    Public Sub DeleteFileFc(ByVal p_Datei As String)
        If Not FileExists_Faster(p_Datei) Then Return
        System.IO.File.SetAttributes(p_Datei, System.IO.FileAttributes.Normal)
        System.IO.File.Delete(p_Datei)
    End Sub

    ''' <summary>Legt das Verzeichnis an, mit p_MitOberverzeichnissen auch die fehlenden darüber.</summary>
    Public Sub CreateDirectory(ByVal p_Verzeichnis As String, ByVal p_MitOberverzeichnissen As Boolean)
        If System.IO.Directory.Exists(p_Verzeichnis) Then Return
        If Not p_MitOberverzeichnissen AndAlso Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(p_Verzeichnis)) Then Return
        System.IO.Directory.CreateDirectory(p_Verzeichnis)
    End Sub

End Module
