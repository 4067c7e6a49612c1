''' <summary>
''' Die Offline-Aktivierung hat keine gültige Lizenz ergeben; nur der Schritt zurück ist möglich.
''' </summary>
Public Class AssistentLizenzUngueltig
    Inherits AssistentBase

    Private ReadOnly labHinweis As New Label()

    Public Sub New()
        labHinweis.Dock = DockStyle.Fill
        Me.Controls.Add(labHinweis)
    End Sub

    ''' <summary>
    ''' The base call raises the step events first; the headline passed in is then replaced by this
    ''' page's own text.
    ''' </summary>
    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As enumHeadlineStatus, ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        labHinweis.Text = p_funcGetText("AssistentLizenzUngueltig_Hinweis")
        Me.Headline = p_funcGetText("AssistentLizenzUngueltig_Headline")
    End Sub

    ''' <summary>
    ''' Raises NotAllowNextStep and returns False on every call, so activating this page never
    ''' permits the next step.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean
        doNotAllowNextStep(Me, New EventArgs())
        Return False
    End Function

End Class
