''' <summary>
''' Was das Herunterladen der Standorte (FrmInternetUpdate.5) und der Datenbanken (.7) ruft und nirgends
''' deklariert ist, aus seinen Aufrufern geschrieben: der Name der Indexdatei, das Protokoll, die Dateisuche,
''' der Fortschritt, die Liste der zuletzt geladenen Datenbanken, der Proxy des Dialogs.
''' </summary>
Partial Public Class FrmInternetUpdate

    ''' <summary>Die Namen der Dateien, die lokal und auf dem Server gleich heißen (jeder hält seinen eigenen Namen).</summary>
    Private NotInheritable Class LocalAndServerFiles
        ''' <summary>Die Indexdatei der Standorte: je Zeile Zeitstempel und Dateiname.</summary>
        Public Const TRANSCOATINDEX As String = "TRANSCOATINDEX"
    End Class

    ''' <summary>Ein Fehler, der den Lauf nicht abbricht, ins Fehlerprotokoll statt in das Statusfeld.</summary>
    Private Sub protocolError(ByVal p_Text As String)
        Galnelio.Log.Log.Add(p_Text)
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


    ''' <summary>Der Fortschritt des Datenbanklaufs in Prozent (so ruft ihn das Herunterladen einer Datei).</summary>
    Private Sub ModifyProgressBar(ByVal p_Prozent As Integer)
        Me.performDatenbankUpdate(p_Prozent)
    End Sub

    ''' <summary>Der Fortschritt des Datenbanklaufs: p_Schritt von p_Anzahl Dateien geladen; 0 ohne Dateien.</summary>
    Private Sub ModifyProgressBar(ByVal p_Schritt As Integer, ByVal p_Anzahl As Integer)
        Me.performDatenbankUpdate(If(p_Anzahl > 0, CDec(p_Schritt) * 100D / p_Anzahl, 0D))
    End Sub

    ''' <summary>Die Datei, in der die Liste der zuletzt geladenen Datenbanken bleibt (Sicherung).</summary>
    Private Shared Function getPfadLastDBUpdateList() As String
        Return System.IO.Path.Combine(Application.LocalUserAppDataPath, "LastDBUpdateList.txt")
    End Function

    ''' <summary>Sichert die Liste der Datenbanken, die dieser Lauf lädt, eine je Zeile.</summary>
    Private Sub WriteLastDBUpdateList(ByVal p_Liste As List(Of String))
        System.IO.File.WriteAllLines(getPfadLastDBUpdateList(), p_Liste)
    End Sub

    ''' <summary>Ordnet die Liste der Datenbanken nach ihrem Namen.</summary>
    Private Sub SortListDB(ByVal p_Liste As List(Of String))
        p_Liste.Sort(StringComparer.OrdinalIgnoreCase)
    End Sub

    ''' <summary>Hält den Zeitpunkt des letzten Datenbanklaufs unter dem Schlüssel des Programms fest (Benutzer).</summary>
    Private Sub WriteUpdateToRegistry()
        Using schluessel As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Application.CompanyName & "\" & Application.ProductName)
            schluessel.SetValue("LastUpdate", DateTime.Now.ToString("s"))
        End Using
    End Sub

    ''' <summary>Die Wahl der Art des Datenbank-Updates in der Gruppe der Datenbanken (.7 nimmt sie vom Sperren aus); kein Designer legt es an, der Konstruktor (.Aufrufe) legt es unplatziert an.</summary>
    Friend WithEvents rcbUpdateMethode As Galnelio.Controls.CheckBoxLanguage

    ''' <summary>Ob der Dialog angezeigt ist.</summary>
    Private ReadOnly Property IsFormLoaded As Boolean
        Get
            Return Me.Created
        End Get
    End Property

    ''' <summary>Der Proxy, über den der Dialog lädt (setProxy/resetProxy).</summary>
    Private Property Proxy As System.Net.WebProxy
        Get
            Return Me.m_WebProxy
        End Get
        Set(ByVal value As System.Net.WebProxy)
            Me.setProxy(value)
        End Set
    End Property

    ''' <summary>Ohne eigenen Proxy des Programms lädt der Dialog über den des Systems: er setzt keinen.</summary>
    Private Sub ReadProxy()
        Me.resetProxy()
    End Sub

End Class
