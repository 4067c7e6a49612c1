''' <summary>
''' A license wizard page that offers two choices, continuing with the license or checking it, and
''' lets the wizard advance only once one is selected. Texts are loaded in activate, and each
''' selection change re-runs checkAllowNextStep.
''' </summary>
Public Class AssistentLizenzGueltig

    Public Sub showGsysToVollInfo()
        labGsysToVollversionInfo.Visible = True
    End Sub

    Public Sub HideGsysToVollInfo()
        labGsysToVollversionInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the base activation first, then fills the captions and headline from text keys looked
    ''' up through p_funcGetText.
    ''' </summary>
    Public Overloads Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As enumHeadlineStatus, ByVal p_funcGetText As Galnelio.Lizenz.ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        radioLizenzPruefen.Text = p_funcGetText("AssistentLizenzGueltig_radioCheckUpdate")
        radioLizenzWeiterNutzen.Text = p_funcGetText("AssistentLizenzGueltig_radioContinue")
        Me.Headline = p_funcGetText("AssistentLizenzGueltig_titleComplete")
        Me.labGsysToVollversionInfo.Text = p_funcGetText("WizardButton_buttonCancel")
    End Sub


    ''' <summary>
    ''' If either radio is checked, this signals allow and returns True. If neither is, it signals
    ''' disallow and returns False.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean

        If radioLizenzWeiterNutzen.Checked Then
            doAllowNextStep(Me, New System.EventArgs)
        ElseIf radioLizenzPruefen.Checked Then
            doAllowNextStep(Me, New System.EventArgs)
        Else
            doNotAllowNextStep(Me, New System.EventArgs)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Re-checks on each selection change so the wizard's next-step state follows the radios.
    ''' </summary>
    Private Sub radioLizenzWeiterNutzen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioLizenzWeiterNutzen.CheckedChanged
        Me.checkAllowNextStep()
    End Sub

    Private Sub radioLizenzPruefen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioLizenzPruefen.CheckedChanged
        Me.checkAllowNextStep()
    End Sub

    Private Sub radioLizenzDeaktivieren_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.checkAllowNextStep()
    End Sub

End Class
