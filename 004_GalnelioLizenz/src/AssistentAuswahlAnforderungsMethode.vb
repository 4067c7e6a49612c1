''' <summary>
''' A wizard page where the user picks how to request an activation code: by email, fax or
''' telephone. activate calls the base setup, then fills the three radio button labels and the
''' headline from the supplied text lookup. Each of the three buttons' CheckedChanged handlers
''' reruns checkAllowNextStep, which tells the wizard through doAllowNextStep or doNotAllowNextStep
''' whether it may move on.
''' </summary>
Public Class AssistentAuswahlAnforderungsMethode

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus, ByVal p_funcGetText As Galnelio.Lizenz.ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        Me.radioAnforderungPerEmail.Text = p_funcGetText("aktivierung.auswahl.anforderungsmethode.checkbox.email")
        Me.radioAnforderungPerFax.Text = p_funcGetText("aktivierung.auswahl.anforderungsmethode.checkbox.fax")
        Me.radioAnforderungPerTelefon.Text = p_funcGetText("aktivierung.auswahl.anforderungsmethode.checkbox.telefon")
        ' Assigned after the base call, so this looked-up text stays as the headline.
        Me.Headline = p_funcGetText("aktivierung.auswahl.anforderungsmethode.headline")
    End Sub
    ''' <summary>
    ''' Returns True when any of the three options is checked. With none checked, as before the
    ''' first pick, it raises the blocking signal and returns False.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean
        If Me.radioAnforderungPerEmail.Checked Then
            doAllowNextStep(Me, New EventArgs) : Return True
        ElseIf Me.radioAnforderungPerFax.Checked Then
            doAllowNextStep(Me, New EventArgs) : Return True
        ElseIf Me.radioAnforderungPerTelefon.Checked Then
            doAllowNextStep(Me, New EventArgs) : Return True
        End If
        doNotAllowNextStep(Me, New EventArgs) : Return False
    End Function

    ''' <summary>
    ''' CheckedChanged fires on both the newly checked and the unchecked button, so the step is
    ''' re-evaluated on each switch.
    ''' </summary>
    Private Sub radioOnlineAktivierung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioAnforderungPerEmail.CheckedChanged
        checkAllowNextStep()
    End Sub

    Private Sub radioAktivierungscodeAnfordern_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioAnforderungPerFax.CheckedChanged
        checkAllowNextStep()
    End Sub

    Private Sub radioAktivierungscodeEintragen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioAnforderungPerTelefon.CheckedChanged
        checkAllowNextStep()
    End Sub

    Private Sub radioKeineSeriennummer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        checkAllowNextStep()
    End Sub
End Class
