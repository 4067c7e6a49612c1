''' <summary>
''' Der Dialog der Angebotsdaten öffnet sich modal, wenn das Hauptfenster sein Ereignis
''' Angebotsdaten auslöst (ModPVscout hängt diese Methode daran).
''' </summary>
Partial Public Class FrmAngebotdaten

    Public Sub AngebotsdatenDialogAnzeigen(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowDialog(TryCast(sender, System.Windows.Forms.IWin32Window))
    End Sub

End Class
