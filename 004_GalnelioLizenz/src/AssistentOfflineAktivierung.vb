''' <summary>
''' Offline activation page of the activation wizard, collecting a serial number and an activation
''' code. On activation it fills both text boxes from the parent FrmAktivierungsAssistent, when the
''' page sits on one, and takes its labels and headline from the passed text-lookup delegate. Each
''' edit of either box writes the value back to that parent form and re-runs the check. The check
''' lets the wizard advance only when both boxes hold text.
''' </summary>
Public Class AssistentOfflineAktivierung

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus, ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)

        'set default / fillup tb
        If TypeOf Me.ParentForm Is FrmAktivierungsAssistent Then
            ' Assigning the text raises tbSeriennummer_TextChanged when the value differs, so the
            ' parent is updated and the next-step check runs here already.
            tbSeriennummer.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getSeriennummer
            labSeriennummerMuster.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getSeriennummerMuster
        End If
        If TypeOf Me.ParentForm Is FrmAktivierungsAssistent Then
            tbAktivierungscode.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getAktivierungscode
        End If


        'set labels
        labSeriennummer.Text = p_funcGetText("_lizenz_aktivierungsassistent_page_aktivieren_labSeriennummer")
        labAktivierungscode.Text = p_funcGetText("_lizenz_aktivierungsassistent_page_aktivieren_labAktivierungscode")
        labSeriennummerMuster.Text = p_funcGetText("_lizenz_aktivierungsassistent_page_aktivieren_labSeriennummerMuster")
        ' Headline is taken from the base class's activate call and then replaced with the
        ' offline-specific text.
        Me.Headline = p_funcGetText("_lizenz_aktivierungsassistent_page_offline_headline")

    End Sub

    Public Overrides Function checkAllowNextStep() As Boolean
        ' Every rejection signals doNotAllowNextStep before returning False, so the wizard's state
        ' and the return value stay in step.
        If String.IsNullOrEmpty(tbSeriennummer.Text) = True Then
            Me.doNotAllowNextStep(Me, New EventArgs)
            Return False
        End If
        If tbSeriennummer.Text.Length <= 0 Then
            Me.doNotAllowNextStep(Me, New EventArgs)
            Return False
        End If

        If String.IsNullOrEmpty(tbAktivierungscode.Text) = True Then
            Me.doNotAllowNextStep(Me, New EventArgs)
            Return False
        End If
        If tbAktivierungscode.Text.Length <= 0 Then
            Me.doNotAllowNextStep(Me, New EventArgs)
            Return False
        End If

        Me.doAllowNextStep(Me, New EventArgs)
        Return True
    End Function


    Private Sub tbSeriennummer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSeriennummer.TextChanged
        If TypeOf Me.ParentForm Is FrmAktivierungsAssistent Then
            CType(Me.ParentForm, FrmAktivierungsAssistent).initSeriennummer(tbSeriennummer.Text)
        End If

        ' Re-checking on each keystroke enables or disables the next step as soon as a box becomes
        ' empty or filled.
        Me.checkAllowNextStep()
    End Sub
    Private Sub tbAktivierungscode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAktivierungscode.TextChanged
        If TypeOf Me.ParentForm Is FrmAktivierungsAssistent Then
            CType(Me.ParentForm, FrmAktivierungsAssistent).initAktivierungscode(tbAktivierungscode.Text)
        End If
        Me.checkAllowNextStep()
    End Sub

End Class
