Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Die Wahl der Dachart (RadioButtonDachartChanged) unter dem Namen, mit dem schreibeWerteAufGui
    ''' sie aufruft: p_doAction False setzt nur die Eingaben der Dachart.
    ''' </summary>
    Private Sub waehleDachart(ByVal sender As Galnelio.Controls.RadioButton.RadioButtonPicture, ByVal p_doAction As Boolean)
        RadioButtonDachartChanged(sender, p_doAction)
    End Sub

    ''' <summary>
    ''' Die Wahl der Dachart (RadioButtonDachartChanged) unter dem Namen, mit dem die
    ''' CheckedChanged-Handler der Dachformen sie aufrufen.
    ''' </summary>
    Private Sub rbcRadioButton_CheckedChanged(ByVal sender As Galnelio.Controls.RadioButton.RadioButtonPicture, ByVal p_doAction As Boolean)
        RadioButtonDachartChanged(sender, p_doAction)
    End Sub

    ''' <summary>
    ''' Der Sprachtext eines Schlüssels (getSprachText), unter dem Namen, den schreibeWerteAufGui
    ''' für die Einträge der Modulausrichtung nutzt.
    ''' </summary>
    Private Function uebersetze(ByVal p_TextKey As String) As String
        Return getSprachText(p_TextKey)
    End Function

    ''' <summary>
    ''' Schaltet die Ansicht als Navigationsschritt ein oder aus (sichtbar, wie UserStueckliste).
    ''' </summary>
    Private Sub setStatus(ByVal p_Aktiv As Boolean)
        Me.Visible = p_Aktiv
    End Sub

    ''' <summary>
    ''' Der Sprachtext eines Schlüssels (getSprachtext), unter dem kurzen Namen, den allowToNavigate
    ''' für die Meldung nutzt.
    ''' </summary>
    Private Function r(ByVal p_TextKey As String) As String
        Return getSprachtext(p_TextKey)
    End Function

    ''' <summary>
    ''' Zeigt die Eingabe der Dachneigung (numNeigung) oder blendet sie aus: das Flachdach hat
    ''' keine, die geneigten Dacharten zeigen sie.
    ''' </summary>
    Private Sub zeigeNeigungsEingabe(ByVal p_Anzeigen As Boolean)
        Me.numNeigung.Visible = p_Anzeigen
    End Sub

    ''' <summary>Das Fenster, in dem die Ansicht liegt (das Hauptfenster).</summary>
    Private ReadOnly Property HauptFrame As System.Windows.Forms.Form
        Get
            Return Me.ParentForm
        End Get
    End Property

End Class
