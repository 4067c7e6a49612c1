Partial Class FrmBase

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (GUI/PVGenerator/UserStoerobjekt, buUebernehmen_Click): das Ergebnis des Dialogs,
    ''' OK bei Erfolg, sonst Abbrechen.
    ''' </summary>
    Public Sub SetzeErgebnis(ByVal p_Erfolg As Boolean)
        Me.DialogResult = If(p_Erfolg, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Cancel)
    End Sub

End Class
