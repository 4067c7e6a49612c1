''' <summary>
''' Wizard page that collects a serial number for activation. When activated, it pre-fills the box
''' from the parent wizard form, sets its captions through the supplied text function and focuses
''' the input. Each edit stores the trimmed value back on the parent and re-evaluates whether the
''' wizard may advance.
''' </summary>
Public Class AssistentEingabeSeriennummer

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus, ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)

        ' Setting the box's text here raises TextChanged when the value differs, which stores it
        ' back and re-checks the next step.
        If TypeOf ParentForm Is FrmAktivierungsAssistent Then
            tbSeriennummer.Text = DirectCast(ParentForm, FrmAktivierungsAssistent).getSeriennummer
            labSeriennummerMuster.Text = DirectCast(ParentForm, FrmAktivierungsAssistent).getSeriennummerMuster
        End If
        labSeriennummer.Text = p_funcGetText("Seriennummer:")
        labSeriennummerMuster.Text = p_funcGetText("TODO")
        Headline = p_funcGetText("Geben Sie Ihre Seriennummer aus dem Kaufbeleg an.")
        tbSeriennummer.Focus()
    End Sub

    ''' <summary>
    ''' Empty text blocks the next step and returns False. Any other text, even only spaces, allows
    ''' it and returns True.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean
        If String.IsNullOrEmpty(tbSeriennummer.Text) OrElse tbSeriennummer.Text.Length = 0 Then
            doNotAllowNextStep(Me, New EventArgs)
        Else
            doAllowNextStep(Me, New EventArgs)
            Return True
        End If
        Return False
    End Function

    Public Property NextAssistentBase As AssistentBase

    '---------------------------------------------------------------------------------------
    ' procedure : tbSeriennummer_TextChanged
    ' date      : 06.05.2012 14:55
    ' purpose   : Eingabewerte im übergeordneten Fenster sichern, falls der Assistent 
    '             überhaupt exisitiert. (*1)
    '             Checkt, ob die eigene Eingabe füllende Werte hat oder nicht, um ggf auf
    '             einen Fehler hinweisen zu können.
    '---------------------------------------------------------------------------------------
    '
    Private Sub tbSeriennummer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSeriennummer.TextChanged
        If TypeOf ParentForm Is FrmAktivierungsAssistent Then ' (*1)
            ' Empty text is not stored, so clearing the box leaves the parent's last nonempty
            ' value in place.
            If Not String.IsNullOrEmpty(tbSeriennummer.Text) Then
                DirectCast(ParentForm, FrmAktivierungsAssistent).initSeriennummer(tbSeriennummer.Text.TrimEnd().TrimEnd())
            End If
        End If
        ' Runs even when the parent is another form, so the next-step state always follows the
        ' text.
        checkAllowNextStep()
    End Sub

End Class
