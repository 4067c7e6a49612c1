' Shows one reused legend window whose eleven colour panels display the roof drawing's colour
' settings. Instanz creates the form on first access and returns that same object afterwards.
' Anzeigen copies the current colours from g_FarbeinstellungenDachzeichnung into the panels
' through init, then shows and focuses the window. Schliessen and the FormClosing handler only
' hide it, so the instance stays usable for the next Anzeigen call.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing

Public Class FrmGarlerenLegende

    Private Shared m_Instanz As FrmGarlerenLegende
    ''' <summary>
    ''' Every parameter has the same Color type, so panels are filled purely by position, and
    ''' swapped arguments would silently put a colour on the wrong panel.
    ''' </summary>
    Private Sub init(ByVal p_ModulbugelOben As System.Drawing.Color, ByVal p_ModulbugelGlas As System.Drawing.Color, ByVal p_ModulbugelProfil As System.Drawing.Color, ByVal p_FirstblechLinks As System.Drawing.Color, ByVal p_FirstblechMitte As System.Drawing.Color, ByVal p_FirstblechRechts As System.Drawing.Color, ByVal p_SeitenblechLinks As System.Drawing.Color, ByVal p_SeitenblechRechts As System.Drawing.Color, ByVal p_SeitenblechLinksOben As System.Drawing.Color, ByVal p_SeitenblechRechtsOben As System.Drawing.Color, ByVal p_Traufschuerze As System.Drawing.Color)

        panFarbe1.BackColor = p_ModulbugelOben
        panFarbe2.BackColor = p_ModulbugelGlas
        panFarbe3.BackColor = p_ModulbugelProfil
        panFarbe4.BackColor = p_FirstblechLinks
        panFarbe5.BackColor = p_FirstblechMitte
        panFarbe6.BackColor = p_FirstblechRechts
        panFarbe7.BackColor = p_SeitenblechLinks
        panFarbe8.BackColor = p_SeitenblechRechts
        panFarbe9.BackColor = p_SeitenblechLinksOben
        panFarbe10.BackColor = p_SeitenblechRechtsOben
        panFarbe11.BackColor = p_Traufschuerze
    End Sub

    Public Shared ReadOnly Property Instanz() As FrmGarlerenLegende
        Get
            If m_Instanz Is Nothing Then
                m_Instanz = New FrmGarlerenLegende
            End If
            Return m_Instanz
        End Get
    End Property

    Public Sub Anzeigen()

        ' Left and right share one setting: FirstBlechLiRe fills panels 4 and 6, SeitenBlechLiRe
        ' fills 7 and 8, and SeitenBlechObenLiRe fills 9 and 10. The colours are read again on
        ' every call, so changed settings appear the next time the legend is shown.
        init(g_FarbeinstellungenDachzeichnung.BuegelObenFarbe, g_FarbeinstellungenDachzeichnung.BuegelGlasFarbe, g_FarbeinstellungenDachzeichnung.BuegelProfilFarbe, g_FarbeinstellungenDachzeichnung.FirstBlechLiRe, g_FarbeinstellungenDachzeichnung.FirstBlechMitte, g_FarbeinstellungenDachzeichnung.FirstBlechLiRe, _
        g_FarbeinstellungenDachzeichnung.SeitenBlechLiRe, g_FarbeinstellungenDachzeichnung.SeitenBlechLiRe, _
        g_FarbeinstellungenDachzeichnung.SeitenBlechObenLiRe, g_FarbeinstellungenDachzeichnung.SeitenBlechObenLiRe, g_FarbeinstellungenDachzeichnung.Taufschuerze)

        Show()
        Focus()
    End Sub
    Private Sub FrmStatik_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close caused by the owner form, application exit or system shutdown goes through.
        ' Every other close, including the user's, is cancelled and the window is just hidden,
        ' so Instanz keeps returning the same form.
        If e.CloseReason = CloseReason.FormOwnerClosing OrElse e.CloseReason = CloseReason.ApplicationExitCall OrElse e.CloseReason = CloseReason.WindowsShutDown Then Exit Sub
        ' Formular schließen
        Schliessen()
        ' Without this, the form would be closed and disposed while m_Instanz still refers to it.
        e.Cancel = True
    End Sub

    Public Sub Schliessen()
        ' Hiding keeps the form and its panels alive, and Anzeigen refreshes their colours before
        ' showing it again.
        Hide()
    End Sub

End Class
