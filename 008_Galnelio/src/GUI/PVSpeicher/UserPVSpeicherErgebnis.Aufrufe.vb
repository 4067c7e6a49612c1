Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherErgebnis

    ' ---- Aus den Aufrufern geschrieben (Session 6) ----

    ''' <summary>
    ''' Welche Teile der Ergebnisseite gezeigt werden (Titel, Balken, die gerade frei gewählte Kombination): bei einer frei
    ''' gewählten Kombination schaltet schreibeWerteAufGui Titel und Balken aus und die freie Kombination ein.
    ''' </summary>
    Public Property TitelSichtbar As Boolean = True
    Public Property BalkenSichtbar As Boolean = True
    Public Property AktuelleFreieKombiSichtbar As Boolean

    Private Sub ShowTitel(ByVal p_Sichtbar As Boolean)
        Me.TitelSichtbar = p_Sichtbar
    End Sub

    Private Sub ShowBalken(ByVal p_Sichtbar As Boolean)
        Me.BalkenSichtbar = p_Sichtbar
    End Sub

    Private Sub ShowAktuelleFreieKombi(ByVal p_Sichtbar As Boolean)
        Me.AktuelleFreieKombiSichtbar = p_Sichtbar
    End Sub

    ''' <summary>Meldet einen Fehler beim Zeigen der Ergebnisse: Titel, Art und Text des Fehlers in einem Meldungsfenster.</summary>
    Private Sub catchSystemError(ByVal p_Titel As String, ByVal p_Fehlerart As String, ByVal p_Text As String)
        MsgBox(p_Fehlerart & ": " & p_Text, MsgBoxStyle.Critical, p_Titel)
    End Sub

End Class
End Namespace
