Namespace GUI.Auslegung
Partial Public Class UserStrangverschaltung

    ' Geschrieben nach den Aufrufern (UserStrangverschaltung.2.vb).

    ''' <summary>Meldet, ob die Seite arbeitet (Wartecursor des Hauptfensters).</summary>
    Private Sub toggleWaitingStatus(ByVal p_Wartet As Boolean)
        RaiseEvent eventWaitingStatusChanged(p_Wartet)
    End Sub

    ''' <summary>Der Hinweistext der Seite.</summary>
    Public Property InfoText As String = String.Empty

    Private Sub info(ByVal p_Text As String)
        Me.InfoText = p_Text
    End Sub

    ''' <summary>Das Hauptfenster, in dem die Seite steht (Nothing außerhalb).</summary>
    Private ReadOnly Property ParentMainFrame As FrmMain
        Get
            Return TryCast(Me.FindForm(), FrmMain)
        End Get
    End Property

    ''' <summary>Zeichnet das Dach der Seite neu.</summary>
    Private Sub aktualisiereAnzeige()
        If Roof1 IsNot Nothing Then Roof1.Refresh()
    End Sub

    ''' <summary>Die Auswahl (die markierten Module) auf dem Dach; Nothing ohne Auswahl.</summary>
    Public Property Auswahl As Object

    ''' <summary>Das Projekt, dessen Dächer die Seite verschaltet.</summary>
    Private ReadOnly Property Projekt As Projekt
        Get
            Return ModPVscout.g_projekt
        End Get
    End Property

    ''' <summary>Ein Zeitgeber der Seite (für wiederholtes Neuzeichnen); Nothing, solange keiner läuft.</summary>
    Private m_Timer As System.Windows.Forms.Timer

    Private Sub stopTimer()
        If m_Timer IsNot Nothing Then m_Timer.Stop()
    End Sub

End Class
End Namespace
