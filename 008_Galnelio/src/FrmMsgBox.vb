' Shows a modal, localized message box above an optional parent form and returns the button choice
' as a MsgBoxResult. showMsgBox builds the dialog and can flash it in the taskbar through
' FlashWindowEx. It makes the dialog an owned form of the parent while it is open, then reads the
' result and disposes the dialog. A GotFocus handler stops the flashing. A timer tick counts
' m_TimeToClose_sec down, shows the remaining seconds in the title and calls setButtons(True) when
' it reaches zero.
Imports Galnelio.Forms
Imports System.Runtime.InteropServices

Partial Public Class FrmMsgBox
    Inherits Galnelio.Forms.FrmMsgBox

    Shared Function showMsgBox(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String, Optional p_TimeToClose_sec As Integer = 0, Optional ByVal p_FlashMode As UInt32 = 0, Optional ByVal p_FlashCount As UInt16 = 0, Optional ByVal p_Speed As Integer = 0) As MsgBoxResult

        Dim dlgMsgBox As FrmMsgBox = Nothing

        dlgMsgBox = New FrmMsgBox(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec)
        dlgMsgBox.ShowInTaskbar = True
        ' The handler is shared and gets the dialog as sender, so the same method can serve every
        ' dialog instance.
        AddHandler dlgMsgBox.GotFocus, AddressOf dlgMsgBoxGotFocus

        '######### Blinken der Msbox #######################################################
        Dim fInfo As New FLASHWINFO
        ' FlashWindowEx reads cbSize to validate the structure. Reading dlgMsgBox.Handle below
        ' creates the window handle before the dialog is shown. With the default arguments,
        ' dwFlags is 0, which asks for no flashing.
        fInfo.cbSize = CUShort(Marshal.SizeOf(fInfo))
        fInfo.dwFlags = p_FlashMode
        fInfo.dwTimeout = p_Speed
        fInfo.hwnd = dlgMsgBox.Handle
        fInfo.uCount = p_FlashCount
        FlashWindowEx(fInfo)
        ' ##################################################################

        dlgMsgBox.Icon = ModPVscout.getApplicationIcon()
        Application.EnableVisualStyles()
        Application.DoEvents()

        ' Dialog vor Parent stellen
        If p_parentForm IsNot Nothing Then
            dlgMsgBox.Owner = p_parentForm
            ' Making the dialog an owned form keeps it above its owner while it is open.
            p_parentForm.AddOwnedForm(dlgMsgBox)
            p_parentForm.BringToFront()
        End If
        dlgMsgBox.BringToFront()
        If p_parentForm IsNot Nothing Then
            ' The parent is sent back only after ownership is set, so the dialog stays in front of
            ' it.
            p_parentForm.SendToBack()
        End If

        Dim dlgResult As DialogResult = dlgMsgBox.ShowDialog()
        dlgMsgBox.BringToFront()

        ' Entkopplung der Parent Form
        If p_parentForm IsNot Nothing Then
            ' Ownership is removed before Dispose so the parent no longer holds the closed dialog
            ' in its owned forms.
            p_parentForm.RemoveOwnedForm(dlgMsgBox)
        End If

        ' The result is read from the dialog's MsgBoxResult property, not from dlgResult, and it
        ' must be read before Dispose.
        Dim msgResult As MsgBoxResult = dlgMsgBox.MsgBoxResult
        dlgMsgBox.Dispose()
        Return msgResult
    End Function

    '########## Blinken wenn MSgBox hier im Control genutzt wird! #########################
    Protected WithEvents m_Timer As Timer

    Protected Overrides Sub initMsgBoxButtonsText()
        MyBase.initMsgBoxButtonsText()
        m_strMsgBoxButton_ABORT = PVscout.Sprache.Sprache.getText(427692) '"Abbrechen"
        m_strMsgBoxButton_CANCEL = PVscout.Sprache.Sprache.getText(427732) '"Abbruch"
        m_strMsgBoxButton_IGNORE = PVscout.Sprache.Sprache.getText(427774) '"Verwerfen"
        m_strMsgBoxButton_NO = PVscout.Sprache.Sprache.getText(427816) '"Nein"
        m_strMsgBoxButton_OK = PVscout.Sprache.Sprache.getText(427850) '"OK"
        m_strMsgBoxButton_RETRY = PVscout.Sprache.Sprache.getText(427884) '"Wiederholen"
        m_strMsgBoxButton_YES = PVscout.Sprache.Sprache.getText(427924) '"Ja"
    End Sub

    Public Overridable Sub setTitel()
        If m_TimeToClose_sec > 0 Then
            ' For example, a title "Info" with 25 seconds left becomes "Info (25)". At 0 or below,
            ' only the bare title is shown.
            Me.Text = m_Titel & " (" & m_TimeToClose_sec.ToString & ")"
        Else
            Me.Text = m_Titel
        End If
    End Sub

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        m_TimeToClose_sec = m_TimeToClose_sec - 1
        ' The dialog and its owner are raised only on multiples of ten. Starting from 25, this
        ' happens at 20, 10 and 0.
        If m_TimeToClose_sec Mod 10 = 0 Then
            Me.BringToFront()
            If Me.Owner IsNot Nothing Then
                Me.Owner.BringToFront()
            End If
        End If
        Me.setTitel()
        ' At zero or below, the countdown stops, setButtons(True) is called, and the owner is
        ' raised before the dialog so the dialog ends up on top.
        If m_TimeToClose_sec <= 0 Then
            Me.m_Timer.Stop()
            Me.setButtons(True)
            If Me.Owner IsNot Nothing Then
                Me.Owner.BringToFront()
            End If
            Me.BringToFront()
        End If
    End Sub

    Private Sub FrmMsgBoxTimer_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If m_TimeToClose_sec > 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Shared Sub dlgMsgBoxGotFocus(ByVal p_Sender As Object, ByVal p_E As Object)

        Dim fInfoCl As New FLASHWINFO

        If p_Sender Is Nothing Then
            Exit Sub
        End If

        Dim dlgMsgBox As FrmMsgBox = p_Sender
        fInfoCl = New FLASHWINFO
        fInfoCl.cbSize = CUShort(Marshal.SizeOf(fInfoCl))
        ' A dwFlags value of 0 stops any flashing on this window and restores its normal state.
        fInfoCl.dwFlags = 0
        fInfoCl.dwTimeout = 0
        fInfoCl.hwnd = dlgMsgBox.Handle
        fInfoCl.uCount = 0

        FlashWindowEx(fInfoCl)
    End Sub

    Public Sub New(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String, Optional p_TimeToClose_sec As Integer = 0)
        MyBase.New(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec)
    End Sub

    ''' <summary>Aufbau für FlashWindowEx (user32).</summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure FLASHWINFO
        Public cbSize As UInt32
        Public hwnd As IntPtr
        Public dwFlags As UInt32
        Public uCount As UInt32
        Public dwTimeout As UInt32
    End Structure

    <DllImport("user32.dll", EntryPoint:="FlashWindowEx")>
    Private Shared Function FlashWindowExUser32(ByRef pwfi As FLASHWINFO) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>Lässt das Fenster in der Taskleiste blinken; user32 gibt es nur unter Windows, sonst blinkt nichts.</summary>
    Private Shared Function FlashWindowEx(ByRef pwfi As FLASHWINFO) As Boolean
        ' On platforms other than Win32NT, user32 is never called and the function returns False.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
        Return FlashWindowExUser32(pwfi)
    End Function

End Class
