''' <summary>
''' Was das Herunterladen der Standorte (FrmInternetUpdate.5) ruft und nirgends deklariert ist, aus seinen
''' Aufrufern geschrieben: der Name der Indexdatei, das Protokoll, die Dateisuche und der Fortschritt je Datei.
''' </summary>
Partial Public Class FrmInternetUpdate

    ''' <summary>Die Namen der Dateien, die lokal und auf dem Server gleich heißen (jeder hält seinen eigenen Namen).</summary>
    Private NotInheritable Class LocalAndServerFiles
        ''' <summary>Die Indexdatei der Standorte: je Zeile Zeitstempel und Dateiname.</summary>
        Public Const TRANSCOATINDEX As String = "TRANSCOATINDEX"
    End Class

    ''' <summary>Ein Fehler, der den Lauf nicht abbricht, ins Protokoll (Trace) statt in das Statusfeld.</summary>
    Private Sub protocolError(ByVal p_Text As String)
        System.Diagnostics.Trace.WriteLine(p_Text, Me.Name)
    End Sub

    ''' <summary>Eine Meldung für den Entwickler unter der Quelle p_Quelle in die Debug-Ausgabe, eingerückt um p_Ebene.</summary>
    Private Sub writeToDebugConsole(ByVal p_Quelle As String, ByVal p_Text As String, Optional ByVal p_Ebene As Integer = 0)
        System.Diagnostics.Debug.WriteLine(New String(" "c, p_Ebene) & p_Text, p_Quelle)
    End Sub

    ''' <summary>Alle Dateien unter p_Verzeichnis und seinen Unterverzeichnissen, die auf p_Muster passen; leer ohne Verzeichnis.</summary>
    Private Function getAllFiles_allDirectories(ByVal p_Verzeichnis As String, ByVal p_Muster As String) As String()
        If String.IsNullOrEmpty(p_Verzeichnis) OrElse Not System.IO.Directory.Exists(p_Verzeichnis) Then Return New String() {}
        Return System.IO.Directory.GetFiles(p_Verzeichnis, p_Muster, System.IO.SearchOption.AllDirectories)
    End Function

    Private m_StandortSchritte As Integer

    ''' <summary>
    ''' Ein Schritt des Standortlaufs von p_Anzahl (die Indexdatei, dann jede geladene Datei) auf dem
    ''' Fortschritt der Standorte; p_Text ist die Zeile, bei der der Lauf steht.
    ''' </summary>
    Private Sub progressbarMainformPerformStep(ByVal p_Text As String, ByVal p_Anzahl As Integer)
        m_StandortSchritte += 1
        If p_Anzahl > 0 Then Me.performStandorteUpdate(CDec(Math.Min(m_StandortSchritte, p_Anzahl)) * 100D / p_Anzahl)
    End Sub

End Class
