' Keeps the roof-selection dropdown's check marks in step with the current orientation, passes
' sub-navigation scroll visibility on to the form, and turns Ctrl+letter presses into project
' commands. Modifier state lives in form fields that KeyDown sets and KeyUp clears.
Imports Galnelio.Allgemein
Imports Galnelio.Typ
Imports Galnelio.Helper.SerialiserHelper
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    Private Sub miDachauswahl_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer
        Dim miTemp As Galnelio.Controls.Menue.ToolStripMenuItem

        ' Each item's Tag is converted to an integer and compared with aktOrientierung, so only
        ' the matching item ends up checked; an item without a Tag converts to 0.
        For Each miTemp In miDachauswahl.DropDownItems
            index = CInt(miTemp.Tag)
            If (Me.aktOrientierung) <> index Then
                miTemp.CheckOnClick = True
                miTemp.Checked = False
                miTemp.CheckOnClick = False
            Else
                miTemp.Checked = True
            End If
        Next

    End Sub

    Private Sub navUserSubNavContainer_eventSetVisibleScrollSubNav(e As System.EventArgs, visible As Boolean)

        Me.SetVisibleScrollSubNav(visible)

    End Sub
#Region "Tastatur Handling"
    Private Sub FrmMain_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode
            Case Keys.ShiftKey
                m_ShiftPressed = True
            Case Keys.ControlKey
                m_StrgPressed = True
        End Select

        ' Any key release clears every flag, so Ctrl must raise a new KeyDown before the next
        ' shortcut fires.
        If m_StrgPressed Then
            Select Case e.KeyCode
                Case Keys.O
                    ' While busy, Ctrl+O does nothing and the flags stay set.
                    If Not Me.IsBusy Then
                        Menu_OpenProject()
                        resetKeys()
                    End If
                Case Keys.P
                    Menu_PrintPreview(False)
                    resetKeys()
                Case Keys.S
                    ModPVscout.SaveProject(AddressOf saveMainFrame, True)
                    resetKeys()
                Case Keys.N
                    ' Ctrl+N closes an open project before creating the new one.
                    If Me.HasOpenProject Then
                        CloseProject()
                    End If
                    Menu_NewProject()
                    resetKeys()
            End Select
        End If
    End Sub

    Private Sub FrmMain_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        resetKeys()
    End Sub

    Private Sub resetKeys()
        m_ShiftPressed = False
        m_StrgPressed = False
        m_AltPressed = False
    End Sub
#End Region

End Class
