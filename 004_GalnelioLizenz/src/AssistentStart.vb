' Start page of the activation wizard. It labels the four activation options and the headline
' through the supplied text lookup. It preselects online activation only when a WinAPI
' connectivity check reports internet access. Every change to any of the four radio buttons
' re-runs checkAllowNextStep, which reports to the base class whether the wizard may advance.
Partial Public Class AssistentStart
    Inherits AssistentBase

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As enumHeadlineStatus, ByVal p_funcGetText As Galnelio.Lizenz.ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_HeadLine, p_HeadLineStatus, p_funcGetText)

        Me.radioOnlineAktivierung.Text = p_funcGetText("radio_online_aktivierung")

        ' When no connection is reported, online activation is not preselected, and the user must
        ' pick an option.
        Me.radioOnlineAktivierung.Checked = Galnelio.Web.ModWeb.InternetConnectionAvailableOverWinAPI()

        Me.radioAktivierungscodeAnfordern.Text = p_funcGetText("radio_aktivierungscode_anfordern")
        Me.radioAktivierungscodeEintragen.Text = p_funcGetText("radio_aktivierungscode_eintragen")
        Me.radioKeineSeriennummer.Text = p_funcGetText("radio_keine_seriennummer")

        ' Assigned after the base call, so this looked-up text is what Headline holds afterwards,
        ' whatever p_Headline was.
        Me.Headline = p_funcGetText("headline_start")
    End Sub

    ''' <summary>
    ''' Raises doAllowNextStep and returns True if any option is checked. If none is, it raises
    ''' doNotAllowNextStep and returns False.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean
        If Me.radioAktivierungscodeAnfordern.Checked Then
            doAllowNextStep(Me, New EventArgs())
        ElseIf Me.radioAktivierungscodeEintragen.Checked Then
            doAllowNextStep(Me, New EventArgs())
        ElseIf Me.radioOnlineAktivierung.Checked Then
            doAllowNextStep(Me, New EventArgs())
        ElseIf Me.radioKeineSeriennummer.Checked Then
            doAllowNextStep(Me, New EventArgs())
        Else
            doNotAllowNextStep(Me, New EventArgs())
            Return False
        End If

        Return True
    End Function


#Region " Steuerelementereignisse "

    ''' <summary>
    ''' CheckedChanged fires on unchecking as well as checking, so switching options triggers this
    ''' re-check more than once.
    ''' </summary>
    Private Sub radioOnlineAktivierung_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioOnlineAktivierung.CheckedChanged
        Me.checkAllowNextStep()
    End Sub

    Private Sub radioAktivierungscodeAnfordern_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioAktivierungscodeAnfordern.CheckedChanged
        Me.checkAllowNextStep()
    End Sub

    Private Sub radioAktivierungscodeEintragen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioAktivierungscodeEintragen.CheckedChanged
        Me.checkAllowNextStep()
    End Sub

    Private Sub radioKeineSeriennummer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioKeineSeriennummer.CheckedChanged
        Me.checkAllowNextStep()
    End Sub

#End Region

End Class
