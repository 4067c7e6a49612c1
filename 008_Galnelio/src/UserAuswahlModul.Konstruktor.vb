Partial Public Class UserAuswahlModul

    ''' <summary>
    ''' Die Modulauswahl der Dachzeichnung, wie das Hauptfenster sie öffnet; das Hauptfenster
    ''' erreicht sie danach als ParentForm (setAktiv).
    ''' </summary>
    Public Sub New(ByVal p_frmMain As FrmMain)
        Me.New()
    End Sub

End Class
