' Reacts to a change of roof type in this generator data control and refreshes the main form
' afterwards. Each of the seven picture radio buttons forwards to rbcRadioButton_CheckedChanged
' only when it becomes checked, always passing True. DachAktualisieren updates the main form in a
' fixed order: print visibility, then the generatorDatenSchreiben event, then PrintRenew.
Option Explicit On
Option Strict On
Imports Galnelio
Imports Galnelio.App
Imports Galnelio.Wetterdatensynthese
Imports Galnelio.KomponentenDB
Imports Galnelio.Generator.Formatierung
Imports Galnelio.Druck
Imports Galnelio.Bibliothek
Imports Galnelio.Invertereinspeisevergütung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Controls
Imports Galnelio.Sprache
Imports Galnelio.Generator

Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl
    Implements Navigation.IControlUserMainFrame
    Implements IReloadable

    'Alle dachabhängigen Einstellungen werden nun neu dargestellt
    Public Sub DachAktualisieren()

        ' CType raises an InvalidCastException if HauptFrame is not a FrmMain.
        CType(HauptFrame, FrmMain).DruckVisibleAktualisieren()
        ' Me is passed both as sender and as the event argument. RaiseEvent calls subscribers
        ' synchronously, so PrintRenew runs only after every handler has returned.
        RaiseEvent generatorDatenSchreiben(Me, Me)
        CType(HauptFrame, FrmMain).PrintRenew()

    End Sub
    Private Sub rbpSatteldach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' If checking one button clears another, CheckedChanged fires on both. This guard lets
        ' only the newly checked button forward, so each roof change reaches the shared handler
        ' once.
        If rbpSatteldach.Checked Then
            ' The cast throws if this handler is ever wired to a control that is not a
            ' RadioButtonPicture.
            rbcRadioButton_CheckedChanged(CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture), True)
        End If
    End Sub

    Private Sub rbpPultdach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If rbpPultdach.Checked Then
            rbcRadioButton_CheckedChanged(CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture), True)
        End If
    End Sub

    Private Sub rbpWalmdach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If rbpWalmdach.Checked Then
            rbcRadioButton_CheckedChanged(CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture), True)
        End If
    End Sub

    Private Sub rbpSchleppdach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If rbpSchleppdach.Checked Then
            rbcRadioButton_CheckedChanged(CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture), True)
        End If
    End Sub

    Private Sub rbpFlachdach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If rbpFlachdach.Checked Then
            rbcRadioButton_CheckedChanged(CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture), True)
        End If
    End Sub

    Private Sub rbpKrueppelwalmdach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If rbpKrueppelwalmdach.Checked Then
            rbcRadioButton_CheckedChanged(CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture), True)
        End If
    End Sub

    ''' <summary>
    ''' Löst ein Ereignis nur dann aus, wenn dieses Steuerelement auf checked geschaltet wird
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbpDreieckdach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If rbpDreieckdach.Checked Then
            rbcRadioButton_CheckedChanged(CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture), True)
        End If
    End Sub

End Class
