''' <summary>
''' Abschluss der Anforderung eines Aktivierungscodes per E-Mail oder Fax; weiter schließt den Assistenten.
''' </summary>
Public Class AssistentAnforderungErfolgreich
    Inherits AssistentBase

    Private ReadOnly labHinweis As New Label()

    Public Sub New()
        labHinweis.Dock = DockStyle.Fill
        Me.Controls.Add(labHinweis)
    End Sub

    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As enumHeadlineStatus, ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        labHinweis.Text = p_funcGetText("AssistentAnforderungErfolgreich_Hinweis")
        Me.Headline = p_funcGetText("AssistentAnforderungErfolgreich_Headline")
    End Sub

End Class
