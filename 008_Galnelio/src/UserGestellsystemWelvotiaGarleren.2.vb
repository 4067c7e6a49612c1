' Keeps the enabled state and background color of input fields in step with other inputs on the
' control. The Modulbügel checkbox enables or locks the Eckbereich, Normalbereich and Randbereich
' fields together. Any edit to module length or width without frame recolors both of those fields
' as a pair. Two helpers set the enabled flag and the default, disabled or error background color.
Imports Galnelio.Berechnung
Imports Galnelio.Common
Imports Galnelio.Artikel
Imports Galnelio.Language
Imports Calnovia.Montagesysteme

Partial Public Class UserGestellsystemWelvotiaGarleren
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


    Private Sub cbAnzahlModulbuegel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The checked state passes straight through, so ticking the box enables all three
        ' Modulbügel fields and unticking it locks them.
        Me.ModulbuegelSteuern(Me.cbAnzahlModulbuegel.Checked)
    End Sub

    ''' <summary>
    ''' Freigabe und Sperrfarbe für die Anzahl Modulbügel
    ''' </summary>
    Private Sub ModulbuegelSteuern(ByVal p_status As Boolean)
        Me.setControlEditableBackcolored(Me.tbModulbuegelEckbereich, p_status)
        Me.setControlEditableBackcolored(Me.tbModulbuegelNormalbereich, p_status)
        Me.setControlEditableBackcolored(Me.tbModulbuegelRandbereich, p_status)
    End Sub

    ''' <summary>
    ''' Both size fields share one check, so an edit in either field recolors both.
    ''' </summary>
    Private Sub tbModulBreiteOhneRahmen_mm_TextKeyChanged(ByVal p_obj As Object)
        Me.setBackColorPVModulLaengeUndBreite()
    End Sub
    Private Sub tbModulLaengeOhneRahmen_mm_TextKeyChanged(ByVal p_obj As Object)
        Me.setBackColorPVModulLaengeUndBreite()
    End Sub

    Private Sub setBackColorPVModulLaengeUndBreite()
        ' A value at or below zero in either field flags both fields; for example, length 1700
        ' with width 0 colors both fields in the error color.
        If Me.tbModulLaengeOhneRahmen_mm.getValueAsDecimal <= 0 Or Me.tbModulBreiteOhneRahmen_mm.getValueAsDecimal <= 0 Then
            ' The error path changes only the color and leaves Enabled as it was. The else branch
            ' also sets Enabled to True through the default argument.
            Me.setControlMandantoryBackcolored(Me.tbModulLaengeOhneRahmen_mm)
            Me.setControlMandantoryBackcolored(Me.tbModulBreiteOhneRahmen_mm)
        Else
            Me.setControlEditableBackcolored(Me.tbModulLaengeOhneRahmen_mm)
            Me.setControlEditableBackcolored(Me.tbModulBreiteOhneRahmen_mm)
        End If
    End Sub

    ''' <summary>
    ''' Gibt ein Eingabefeld frei (Standardfarbe) oder sperrt es (Sperrfarbe).
    ''' </summary>
    Private Sub setControlEditableBackcolored(ByVal p_Control As Galnelio.Controls.TextBoxDescValueUnitLanguage, Optional ByVal p_Editierbar As Boolean = True)
        ' Enabled and the color are set together, so a locked field always carries the disabled
        ' color.
        p_Control.Enabled = p_Editierbar
        If p_Editierbar Then
            p_Control.txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxDefaultBackColor)
        Else
            p_Control.txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxBackColorDisabled)
        End If
    End Sub

    ''' <summary>
    ''' Färbt ein Pflichtfeld ohne gültigen Wert in der Fehlerfarbe, wie FrmGestellsystem.checkForWelvotia.
    ''' </summary>
    Private Sub setControlMandantoryBackcolored(ByVal p_Control As Galnelio.Controls.TextBoxDescValueUnitLanguage)
        p_Control.txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
    End Sub


End Class
