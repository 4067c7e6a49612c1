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

End Class
End Namespace
