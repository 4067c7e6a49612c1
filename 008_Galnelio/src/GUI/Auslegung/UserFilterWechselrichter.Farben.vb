Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter

    ''' <summary>
    ''' Färbt ein Steuerelement des Filters in den Farben des Designs: Eingabefelder in den Farben der
    ''' Textfelder, alles andere in der allgemeinen Schriftfarbe (initFarben reicht jedes Steuerelement
    ''' hierher).
    ''' </summary>
    Private Sub setFarben(ByVal p_Control As Control)
        If p_Control Is Nothing Then Exit Sub
        If TypeOf p_Control Is TextBoxBase Then
            p_Control.BackColor = Global.Style.Color.Textbox.getTextBoxDefaultBackColor()
            p_Control.ForeColor = Global.Style.Color.Textbox.getTextBoxDefaultForeColor()
        Else
            p_Control.ForeColor = Global.Style.Color.Allgemein.getDefaultForeColor()
        End If
    End Sub

End Class
End Namespace
