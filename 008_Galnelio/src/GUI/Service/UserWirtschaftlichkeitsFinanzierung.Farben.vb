Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung

    ''' <summary>
    ''' Hintergrund- und Schriftfarbe der Eingabefelder, die initFarben auf die Controls der Seite legt
    ''' (die Farben der Textboxen).
    ''' </summary>
    Private ReadOnly Property ColorFarbeEingabefelder() As System.Drawing.Color
        Get
            ' Read again on each access, so no colour is cached here.
            Return Style.Color.Textbox.getTextBoxDefaultBackColor()
        End Get
    End Property

    Private ReadOnly Property ColorSchriftEingabefelder() As System.Drawing.Color
        Get
            ' Read the same way as the background colour, on each access.
            Return Style.Color.Textbox.getTextBoxDefaultForeColor()
        End Get
    End Property

    Private Sub initLabelFarbe(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Farbe As System.Drawing.Color)
        ' Only the background changes; the text colour stays as it was.
        p_Control.BackColor = p_Farbe
    End Sub

    Private Sub initComboBoxFarbe(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Farbe As System.Drawing.Color)
        p_Control.BackColor = p_Farbe
    End Sub

    Private Sub initNumericUpDownFarbe(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Farbe As System.Drawing.Color)
        p_Control.BackColor = p_Farbe
    End Sub

    Private Sub initControlFarbe(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Farbe As System.Drawing.Color)
        p_Control.BackColor = p_Farbe
    End Sub

    Private Sub initFarbeLabelDescValueUnitLanguage(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Farbe As System.Drawing.Color)
        p_Control.BackColor = p_Farbe
    End Sub

    Private Sub initSchriftFarbe(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Farbe As System.Drawing.Color)
        ' Sets the text colour only and leaves BackColor untouched.
        p_Control.ForeColor = p_Farbe
    End Sub

End Class
End Namespace
