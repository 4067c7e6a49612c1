''' <summary>
''' Wizard step offering three radio-button choices: after the base activation it sets the captions
''' and headline through the supplied text lookup, and every button's CheckedChanged handler re-runs
''' checkAllowNextStep, so Next stays permitted only while a choice is selected.
''' </summary>
Public Class AssistentTestzeitraum : Inherits AssistentBase
    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus, ByVal p_funcGetText As Galnelio.Lizenz.ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        Me.radioWeiterTesten.Text = p_funcGetText("!M")
        Me.radioKaufen.Text = p_funcGetText("!/")
        Me.radioStartFrmAktivierung.Text = p_funcGetText("!=Startet diese Software zur weiteren Aktivierung")
        ' The headline concatenates three lookups in order.
        Me.Headline = String.Concat(p_funcGetText("Möchten Sie die Software testen?"), "!r", p_funcGetText("!a"))
    End Sub
    ''' <summary>
    ''' Checking any one button suffices to signal allow and return True; with none checked, it
    ''' signals not-allowed and returns False.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean
        If Me.radioStartFrmAktivierung.Checked OrElse Me.radioKaufen.Checked OrElse Me.radioWeiterTesten.Checked Then
            Me.doAllowNextStep(Me, New System.EventArgs())
            Return True
        Else
            Me.doNotAllowNextStep(Me, New System.EventArgs())
            Return False
        End If
    End Function

    '------------------------------------------------------

    Private Sub radioStartFrmAktivierung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioStartFrmAktivierung.CheckedChanged
        ' Re-evaluates the Next permission on every selection change; the returned value is
        ' discarded here.
        Me.checkAllowNextStep()
    End Sub
    Private Sub radioKaufen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioKaufen.CheckedChanged
        Me.checkAllowNextStep()
    End Sub
    Private Sub radioWeiterTesten_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioWeiterTesten.CheckedChanged
        Me.checkAllowNextStep()
    End Sub
End Class
