''' <summary>
''' Result page of an offline-activation wizard: on activation it loads its status text and headline
''' through the text-lookup delegate, and it never permits advancing.
''' </summary>
Public Class AssistentErgebnisOfflineAktivierung
    Inherits AssistentBase

    Public Overrides Sub activate(p_Headline As String, p_HeadlineStatus As enumHeadlineStatus, p_funcGetText As Galnelio.Lizenz.ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)

        tbStatus.Text = p_funcGetText(14792)

        Me.Headline = p_funcGetText(14860)

    End Sub

    Public Overrides Function checkAllowNextStep() As Boolean
        ' Signals the refusal with this page as sender before returning False.
        doNotAllowNextStep(Me, New EventArgs)
        Return False
    End Function
End Class
