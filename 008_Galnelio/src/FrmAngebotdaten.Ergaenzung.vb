Partial Public Class FrmAngebotdaten

    ' Used by btnSave_Click: the record being edited in the mask is taken into
    ' the list before the offer data are written.
    Private Sub saveDataOut()
        If m_EditingArtikel IsNot Nothing Then speicherDatensatz(m_lastSelectedIndex)
    End Sub

End Class

' Used by FrmAngebotdaten.designer.vb: the designer switches the automatic help
' of the two search parts on, as it does for the language controls; held.
Partial Public Class UserpartProduktgruppenfilter
    Public Property ActivateAutomaticHelp As Boolean
End Class

Partial Public Class UserpartArtikelsuche
    Public Property ActivateAutomaticHelp As Boolean
End Class
