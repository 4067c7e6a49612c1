' Shows a Renvotro rack system in this control by choosing the matching entry in the rack-type
' combo box from the system's layer, Chronos, trapezoid and mounting flags and the flat-roof flag.
' For south mounting it also checks the mounting radio buttons and selects the tilt angle through
' setNeigung. For east-west mounting it checks the east-west radio button.
Namespace Renvotro.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Branches are tested in order and the first match wins. The layer and trapezoid cases apply
    ''' only when the roof is not flat. The two mounting cases ignore istFlachdach, so a flat roof
    ''' reaches them whenever a sloped-roof case did not match first.
    ''' </summary>
    Private Sub setGestellsystemTyp(gestell As PVscout.BaseGestellsystem.Renvotro, istFlachdach As Boolean)

        If gestell.IstEinlagig AndAlso Not istFlachdach AndAlso Not gestell.IstChronos Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG

        ElseIf gestell.IstZweilagig AndAlso Not istFlachdach AndAlso Not gestell.IstChronos Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_ZWEILAGIG

        ElseIf gestell.IstZweilagig AndAlso Not istFlachdach AndAlso gestell.IstChronos Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_ZWEILAGIG_CHRONOS

        ElseIf gestell.IstEinlagig AndAlso Not istFlachdach AndAlso gestell.IstChronos Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG_CHRONOS

        ElseIf gestell.istTrapez AndAlso Not istFlachdach Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ

        ElseIf gestell.istTrapezChronos AndAlso Not istFlachdach Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS

        ElseIf gestell.istAufstaenderung Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_SUED
            Me.rdoAufstaenderung.Checked = True
            ' The tilt is set after the combo box and the mounting radio button are updated.
            Me.setNeigung(gestell.Neigung)
            Me.rdoSued.Checked = True
            Me.rdoSued.Focus()

        ElseIf gestell.istAufstaenderungOstWest Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_OSTWEST
            Me.rdoOstWest.Checked = True
            Me.rdoOstWest.Focus()

        Else
            ' Index 0 is selected when no flag combination matches, for example a flat roof with
            ' neither mounting flag set.
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If

    End Sub

    ' Aus den Aufrufern: wählt den Aufständerungswinkel in der Auswahl, wenn er dort steht.
    Private Sub setNeigung(ByVal p_Neigung_Grad As Integer)
        ' Compares the text of each item with the text of the angle, so 20 selects an item "20".
        ' If no item matches, the current selection stays unchanged.
        For i As Integer = 0 To Me.comboAustaenderungsWinkel_Grad.Items.Count - 1
            If CStr(Me.comboAustaenderungsWinkel_Grad.Items(i)) = CStr(p_Neigung_Grad) Then
                Me.comboAustaenderungsWinkel_Grad.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

End Class
End Namespace
