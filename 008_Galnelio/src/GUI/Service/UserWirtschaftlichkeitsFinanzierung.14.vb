' Event handlers for this control keep the entered financing values consistent. The
' Umsatzsteuersatz handler writes the spinner value into the project's AbzugBeiKauf data, clamping
' negative values to zero, and then calls Neuberechnen unless m_ByInit is set. The year fields
' form a chain whose total is 100. Each handler gives the next field the remaining share as both
' its value and its ceiling, then zeroes and disables every field after it, so the handlers work
' as intended only in chain order. The Abschreibungsmethode combo shows or hides three year boxes,
' and the three tax inputs each call Calc.
Imports Galnelio.Typ
Imports Galnelio.Serialisation
Imports Galnelio.Berechnung
Imports Galnelio.Navigation
Imports Galnelio.Controls

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

    ''' <summary>
    ''' While m_ByInit is true this does nothing, so values loaded during setup are neither written
    ''' back nor recalculated.
    ''' </summary>
    Private Sub NudUmsatzsteuersatz_ValueChanged(ByVal p_sender As Object, ByVal e As System.EventArgs)
        If Not Me.m_ByInit Then
            ' A negative entry is stored as 0, so -5 becomes 0 while 19 is kept; Neuberechnen runs
            ' in both cases.
            If Me.NudUmsatzsteuersatz.Value >= 0 Then
                Me.m_Projekt.Wirtschaftlichkeitsdaten.Finanzierung.AbzugBeiKauf.Umsatzsteuersatz = Me.NudUmsatzsteuersatz.Value
            Else
                Me.m_Projekt.Wirtschaftlichkeitsdaten.Finanzierung.AbzugBeiKauf.Umsatzsteuersatz = 0
            End If
            Me.Neuberechnen()
        End If
    End Sub

    Private Sub comboAbschreibungsmethode_SelectedTextKeyChanged(ByVal p_sender As Object, ByVal p_TextKey As String)
        Dim combo As ComboBoxLanguage = CType(p_sender, ComboBoxLanguage)
        ' The key is read from the sender, not from p_TextKey. Only "AbschreibungsmethodeLinear"
        ' hides and disables txtJahr2 to txtJahr4, and any other key shows and enables all three.
        Select Case combo.SelectedTextKey
            Case "AbschreibungsmethodeLinear"
                Me.txtJahr2.Visible = False
                Me.txtJahr2.Enabled = False
                Me.txtJahr3.Visible = False
                Me.txtJahr3.Enabled = False
                Me.txtJahr4.Visible = False
                Me.txtJahr4.Enabled = False
            Case Else
                Me.txtJahr2.Enabled = True
                Me.txtJahr2.Visible = True
                Me.txtJahr3.Enabled = True
                Me.txtJahr3.Visible = True
                Me.txtJahr4.Enabled = True
                Me.txtJahr4.Visible = True
        End Select
    End Sub

    Private Sub NumericUpDownJahr1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Once the first field reaches 100 nothing is left to spread, so every later field is
            ' disabled and zeroed.
            If Me.NumericUpDownJahr1.Value >= 100 Then
                Me.TxtJahr5.Enabled = False
                Me.TxtJahr5.Value = 0
                Me.Txtjahr6.Enabled = False
                Me.Txtjahr6.Value = 0
                Me.TxtJahr7.Enabled = False
                Me.TxtJahr7.Value = 0
                Me.TxtJahr8.Enabled = False
                ' Minimum is reset before Value because NumericUpDownJahr4_ValueChanged may have
                ' raised TxtJahr8's Minimum to a remainder, and a Value below Minimum is rejected.
                Me.TxtJahr8.Minimum = 0
                Me.TxtJahr8.Value = 0
            Else
                Me.TxtJahr5.Enabled = True
                ' Maximum is lifted to 100 first so the new Value is not rejected by an older,
                ' smaller ceiling, and is then narrowed to the remainder. Entering 60 gives
                ' TxtJahr5 the value 40 and the maximum 40.
                Me.TxtJahr5.Maximum = 100
                Me.TxtJahr5.Value = 100 - Me.NumericUpDownJahr1.Value
                Me.TxtJahr5.Maximum = 100 - Me.NumericUpDownJahr1.Value
                Me.Txtjahr6.Enabled = False
                Me.Txtjahr6.Value = 0
                Me.TxtJahr7.Enabled = False
                Me.TxtJahr7.Value = 0
                Me.TxtJahr8.Enabled = False
                Me.TxtJahr8.Minimum = 0
                Me.TxtJahr8.Value = 0
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub NumericUpDownJahr2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' This is the same step one link further down the chain. With 60 and 25 entered,
            ' Txtjahr6 gets 15, cannot go above it, and the fields after it are cleared.
            If Me.NumericUpDownJahr1.Value + Me.TxtJahr5.Value >= 100 Then
                Me.Txtjahr6.Enabled = False
                Me.Txtjahr6.Value = 0
                Me.TxtJahr7.Enabled = False
                Me.TxtJahr7.Value = 0
                Me.TxtJahr8.Enabled = False
                Me.TxtJahr8.Minimum = 0
                Me.TxtJahr8.Value = 0
            Else
                Me.Txtjahr6.Enabled = True
                Me.Txtjahr6.Maximum = 100
                Me.Txtjahr6.Value = 100 - Me.NumericUpDownJahr1.Value - Me.TxtJahr5.Value
                Me.Txtjahr6.Maximum = 100 - Me.NumericUpDownJahr1.Value - Me.TxtJahr5.Value
                Me.TxtJahr7.Enabled = False
                Me.TxtJahr7.Value = 0
                Me.TxtJahr8.Enabled = False
                Me.TxtJahr8.Minimum = 0
                Me.TxtJahr8.Value = 0
            End If
        Catch ex As System.Exception
        End Try
    End Sub
    Private Sub NumericUpDownJahr3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Three shares now count toward 100, so 60, 25 and 15 disable TxtJahr7 and TxtJahr8,
            ' while 60, 25 and 10 leave 5 for TxtJahr7.
            If Me.NumericUpDownJahr1.Value + Me.TxtJahr5.Value + Me.Txtjahr6.Value >= 100 Then
                Me.TxtJahr7.Enabled = False
                Me.TxtJahr7.Value = 0
                Me.TxtJahr8.Enabled = False
                Me.TxtJahr8.Minimum = 0
                Me.TxtJahr8.Value = 0
            Else
                Me.TxtJahr7.Enabled = True
                Me.TxtJahr7.Maximum = 100
                Me.TxtJahr7.Value = 100 - Me.NumericUpDownJahr1.Value - Me.TxtJahr5.Value - Me.Txtjahr6.Value
                Me.TxtJahr7.Maximum = 100 - Me.NumericUpDownJahr1.Value - Me.TxtJahr5.Value - Me.Txtjahr6.Value
                Me.TxtJahr8.Enabled = False
                Me.TxtJahr8.Minimum = 0
                Me.TxtJahr8.Value = 0
            End If
        Catch ex As System.Exception
        End Try
    End Sub
    Private Sub NumericUpDownJahr4_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.NumericUpDownJahr1.Value + Me.TxtJahr5.Value + Me.Txtjahr6.Value + Me.TxtJahr7.Value >= 100 Then
                Me.TxtJahr8.Minimum = 0
                Me.TxtJahr8.Enabled = False
                Me.TxtJahr8.Value = 0
                Return
            Else
                Me.TxtJahr8.Enabled = True
                Me.TxtJahr8.Maximum = 100
                Me.TxtJahr8.Minimum = 0
                ' As the last link, TxtJahr8 gets its remainder as both Maximum and Minimum and
                ' cannot be edited. With 60, 20, 10 and 5 entered it is fixed at 5, so the chain
                ' always totals 100.
                Me.TxtJahr8.Value = 100 - Me.NumericUpDownJahr1.Value - Me.TxtJahr5.Value - Me.Txtjahr6.Value - Me.TxtJahr7.Value
                Me.TxtJahr8.Maximum = 100 - Me.NumericUpDownJahr1.Value - Me.TxtJahr5.Value - Me.Txtjahr6.Value - Me.TxtJahr7.Value
                Me.TxtJahr8.Minimum = 100 - Me.NumericUpDownJahr1.Value - Me.TxtJahr5.Value - Me.Txtjahr6.Value - Me.TxtJahr7.Value
            End If
        Catch ex As System.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each of the three tax inputs calls Calc on every change, with no m_ByInit check.
    ''' </summary>
    Private Sub NumericUpDownbKoerpschaftenMesszahl_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Calc()
    End Sub
    Private Sub NumericUpDownHebesatz_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Calc()
    End Sub
    Private Sub NumericUpDownSteuersatz_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Calc()
    End Sub
End Class
End Namespace
