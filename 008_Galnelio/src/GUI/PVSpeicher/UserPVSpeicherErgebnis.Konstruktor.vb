Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherErgebnis

    ''' <summary>
    ''' Die Seite, wie der Hauptrahmen sie anlegt: True für den Auslegungsvorschlag mit Akku
    ''' (userVorschlagWRAuslegungMitAkku2), False für das Ergebnis der Speicherauswahl.
    ''' </summary>
    Public Sub New(ByVal p_AlsAuslegungsvorschlag As Boolean)
        Me.New()
        m_AlsAuslegungsvorschlag = p_AlsAuslegungsvorschlag
    End Sub

    Private ReadOnly m_AlsAuslegungsvorschlag As Boolean

    Public ReadOnly Property AlsAuslegungsvorschlag As Boolean
        Get
            Return m_AlsAuslegungsvorschlag
        End Get
    End Property

End Class
End Namespace
