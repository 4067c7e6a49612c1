''' <summary>
''' Wizard page for requesting a licence activation by telephone. Each edit of the serial number is
''' first handed to the hosting FrmAktivierungsAssistent and then re-checked. A non-empty serial
''' number pulls the phone number and cost hints from that form and enables the next step. Calls to
''' the parent form happen only when the page sits inside a FrmAktivierungsAssistent.
''' </summary>
Public Class AssistentAnforderungPerTelefon
    Inherits AssistentBase

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As enumHeadlineStatus, _
                                  ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        ' Pre-fills the serial number from the wizard form; setting it fires TextChanged, which
        ' runs the step check.
        If (Me.ParentForm IsNot Nothing AndAlso TypeOf (Me.ParentForm) Is FrmAktivierungsAssistent) Then
            Me.tbSeriennummer.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getSeriennummer()
            Me.labSeriennummerMuster.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getSeriennummerMuster()
        End If
        Me.labTelefon.Text = p_funcGetText("Assistent_Telefonnummer")
        Me.labSeriennummer.Text = p_funcGetText("Assistent_Seriennummer")
        ' Replaces the pattern text set from the parent form above with the localized one.
        Me.labSeriennummerMuster.Text = p_funcGetText("InfoSeriennummerMuster")
        'Überschrift setzen
        Me.Headline = p_funcGetText("AssistentAnforderungText")
    End Sub

    Public Overrides Function checkAllowNextStep() As Boolean
        ' Any non-empty serial number counts as enough. Its format is not checked here.
        If (Not String.IsNullOrEmpty(Me.tbSeriennummer.Text) AndAlso Me.tbSeriennummer.Text.Length > 0) Then
            If (Me.ParentForm IsNot Nothing AndAlso TypeOf (Me.ParentForm) Is FrmAktivierungsAssistent) Then
                Me.tbTelefon.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getTelefon()
            End If
            If (Me.ParentForm IsNot Nothing AndAlso TypeOf (Me.ParentForm) Is FrmAktivierungsAssistent) Then
                Me.tbTelefonnummerKosten.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getTelefonnummerKostenHinweise()
            End If
            ' Signals the wizard to enable its next button and returns True to the caller.
            Me.doAllowNextStep(Me, New EventArgs)
            Return True
        End If
        ' Without a serial number the phone number is hidden again and the next step is blocked.
        Me.tbTelefon.Text = String.Empty
        Me.doNotAllowNextStep(Me, New EventArgs)
        Return False
    End Function

    Private Sub tbSeriennummer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSeriennummer.GotFocus
        If (Not String.IsNullOrEmpty(Me.tbSeriennummer.Text)) Then
            ' Selecting everything lets typing replace the existing serial number.
            Me.tbSeriennummer.SelectAll()
        End If
    End Sub

    Private Sub tbSeriennummer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSeriennummer.TextChanged
        If (Me.ParentForm IsNot Nothing AndAlso TypeOf (Me.ParentForm) Is FrmAktivierungsAssistent) Then
            ' The parent receives the new serial number before the step check reads phone details
            ' from it.
            CType(Me.ParentForm, FrmAktivierungsAssistent).initSeriennummer(Me.tbSeriennummer.Text)
        End If
        Me.checkAllowNextStep()
    End Sub
End Class
