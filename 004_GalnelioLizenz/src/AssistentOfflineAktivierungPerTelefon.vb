''' <summary>
''' A phone-based offline activation wizard page that, when activated, copies the CPU, motherboard
''' and first-disk values from the parent activation wizard form and sets its localized captions
''' through the supplied text lookup. As the user types, the activation code is forwarded to that
''' parent form, and the next step is enabled when the code box has text.
''' </summary>
Public Class AssistentOfflineAktivierungPerTelefon

#Region "Methoden die von außen aufgerufen werden"
    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus, ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)

        ' Hardware fields are filled only when hosted in FrmAktivierungsAssistent; otherwise they
        ' keep whatever text they had.
        If TypeOf Me.ParentForm Is Galnelio.Lizenz.FrmAktivierungsAssistent Then
            Dim l_AktivierungsAssistent As FrmAktivierungsAssistent = CType(Me.ParentForm, Galnelio.Lizenz.FrmAktivierungsAssistent)
            Me.tbCPU.Text = l_AktivierungsAssistent.getCPU
            Me.tbMotherboard.Text = l_AktivierungsAssistent.getMotherboard
            Me.tbHDD1.Text = l_AktivierungsAssistent.getHDD1
        End If

        Me.grpPCInfo.Text = p_funcGetText("Pc_Information")
        Me.lapCPU.Text = p_funcGetText("CPU")

        Me.labMotherboard.Text = p_funcGetText("Motherboard")

        Me.labHDD1.Text = p_funcGetText("Festplatte_1")


        Me.labAktivierungscode.Text = p_funcGetText("Bitte_teilen_Sie_Ihren_Aktivierungscode_unserer_Aktivierung_Hotline_mit")
        ' Headline is assigned after the base call, so this looked-up text is the value left in
        ' Headline.
        Me.Headline = p_funcGetText("Aktivierungscode_enthaelt")

    End Sub
    Public Overrides Function checkAllowNextStep() As Boolean
        'check ob Text in tbAktivierungscode steht
        If String.IsNullOrEmpty(tbAktivierungscode.Text) OrElse tbAktivierungscode.Text.Length = 0 Then
            Me.doNotAllowNextStep(Me, New System.EventArgs())
            Return False
        Else
            Me.doAllowNextStep(Me, New System.EventArgs())
            Return True
        End If
    End Function
#End Region

#Region "Eigene - Private Methoden"
    Private Sub tbAktivierungscode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAktivierungscode.TextChanged
        If TypeOf Me.ParentForm Is Galnelio.Lizenz.FrmAktivierungsAssistent Then
            Dim l_AktivierungsAssistent As FrmAktivierungsAssistent = CType(Me.ParentForm, Galnelio.Lizenz.FrmAktivierungsAssistent)
            ' Each keystroke forwards the full current text, including partial codes, so the
            ' parent form holds the latest value.
            l_AktivierungsAssistent.initAktivierungscode(tbAktivierungscode.Text)
        End If
        ' Re-evaluated on every change, so clearing the box disables the next step again.
        Me.checkAllowNextStep()
    End Sub
#End Region

End Class
