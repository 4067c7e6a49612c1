Namespace Global

Partial Public Class FrmStoerobjekt

    ' Used by setAktiv: the obstruction the dialog edits is put into the editor again;
    ' the editor shows it anew.
    Private Sub init(ByVal p_Dachobjekt As Galnelio.Dachzeichnung.Controls.Dachobjekt)
        m_DisturbObj = p_Dachobjekt
        If userStoerObjekt IsNot Nothing Then userStoerObjekt.Refresh()
    End Sub

End Class
End Namespace
