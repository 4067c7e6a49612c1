''' <summary>
''' Grundlage aller Seiten des Aktivierungsassistenten: Überschrift, Freigabe des nächsten Schritts.
''' </summary>
Public Class AssistentBase
    Inherits System.Windows.Forms.UserControl

    Public Enum enumHeadlineStatus
        Neutral
        Positiv
        Negativ
    End Enum

    Public Event AllowNextStep As EventHandler
    Public Event NotAllowNextStep As EventHandler

    Public Property Beschreibung As String
    Public Property Headline As String
    Public Property HeadlineStatus As enumHeadlineStatus

    ''' <summary>
    ''' Wird beim Anzeigen der Seite aufgerufen; setzt Überschrift und Status und prüft, ob weiter gegangen werden darf.
    ''' </summary>
    Public Overridable Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As enumHeadlineStatus, ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        Me.Headline = p_Headline
        Me.HeadlineStatus = p_HeadlineStatus
        Me.checkAllowNextStep()
    End Sub

    Public Overridable Function checkAllowNextStep() As Boolean
        doAllowNextStep(Me, New EventArgs())
        Return True
    End Function

    Public Sub doAllowNextStep(ByVal p_sender As Object, ByVal p_e As EventArgs)
        RaiseEvent AllowNextStep(p_sender, p_e)
    End Sub

    Public Sub doNotAllowNextStep(ByVal p_sender As Object, ByVal p_e As EventArgs)
        RaiseEvent NotAllowNextStep(p_sender, p_e)
    End Sub

End Class
