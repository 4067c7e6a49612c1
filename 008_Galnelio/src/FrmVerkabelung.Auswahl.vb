Partial Public Class FrmVerkabelung

    ''' <summary>
    ''' Macht die aufgeklappte Liste der Auswahl so breit, dass der längste Eintrag ganz zu sehen ist
    ''' (nie schmaler als die Auswahl selbst).
    ''' </summary>
    Private Sub setComboDropDownBreite(ByVal p_Combo As System.Windows.Forms.ComboBox)
        If p_Combo Is Nothing Then Exit Sub
        Dim breite As Integer = p_Combo.Width
        For Each eintrag As Object In p_Combo.Items
            If eintrag Is Nothing Then Continue For
            Dim textBreite As Integer = System.Windows.Forms.TextRenderer.MeasureText(eintrag.ToString(), p_Combo.Font).Width + System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
            If textBreite > breite Then breite = textBreite
        Next
        p_Combo.DropDownWidth = breite
    End Sub

End Class
