' A modal replacement for MsgBox. The constructor sizes the window to the prompt, sets the button
' captions through an overridable hook, adds one button per result the style asks for, and then
' sets the title. Each button stores its result and closes the form. showMsgBox shows the dialog
' modally over the parent and reads MsgBoxResult after it closes. Derived forms can change
' captions and title by overriding initMsgBoxButtonsText and setTitel.
Namespace Galnelio.Forms

    ''' <summary>
    ''' Meldungsfenster mit den Schaltflächen des MsgBoxStyle; gibt das Ergebnis als MsgBoxResult zurück.
    ''' </summary>
    Public Class FrmMsgBox
        Inherits System.Windows.Forms.Form

        Protected m_Titel As String
        Protected m_TimeToClose_sec As Integer
        Protected m_strMsgBoxButton_ABORT As String
        Protected m_strMsgBoxButton_CANCEL As String
        Protected m_strMsgBoxButton_IGNORE As String
        Protected m_strMsgBoxButton_NO As String
        Protected m_strMsgBoxButton_OK As String
        Protected m_strMsgBoxButton_RETRY As String
        Protected m_strMsgBoxButton_YES As String

        ''' <summary>
        ''' Starts as Cancel, so closing the window without pressing a button, for example through
        ''' the title bar, reports Cancel.
        ''' </summary>
        Private m_MsgBoxResult As MsgBoxResult = MsgBoxResult.Cancel
        Private ReadOnly m_lblPrompt As New Label()
        Private ReadOnly m_pnlButtons As New FlowLayoutPanel()

        Public Sub New(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String, Optional p_TimeToClose_sec As Integer = 0)
            m_Titel = p_title
            m_TimeToClose_sec = p_TimeToClose_sec
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.StartPosition = If(p_parentForm Is Nothing, FormStartPosition.CenterScreen, FormStartPosition.CenterParent)
            ' Das Fenster wächst mit dem Text, damit keine Zeile abgeschnitten wird.
            Dim l_TextHoehe As Integer = TextRenderer.MeasureText(p_prompt, Me.Font, New Size(420 - 24, 0), TextFormatFlags.WordBreak).Height
            ' The text is measured in 396 px, which is the 420 px width less the label padding of
            ' 12 on each side. Then 24 for padding and 40 for the button panel are added, with 150
            ' as the floor. For example, a 120 px text gives 184 and a 60 px text gives 150.
            Me.ClientSize = New Size(420, Math.Max(150, l_TextHoehe + 24 + 40))
            m_lblPrompt.Text = p_prompt
            m_lblPrompt.Dock = DockStyle.Fill
            m_lblPrompt.Padding = New Padding(12)
            m_pnlButtons.Dock = DockStyle.Bottom
            ' With RightToLeft the first button added sits at the right edge. That is why
            ' addButtons adds buttons in reverse reading order: YesNo adds No first and so shows
            ' Yes then No.
            m_pnlButtons.FlowDirection = FlowDirection.RightToLeft
            m_pnlButtons.Height = 40
            Me.Controls.Add(m_lblPrompt)
            Me.Controls.Add(m_pnlButtons)
            ' Captions must be set before addButtons reads them. Because these are overridable
            ' calls from the base constructor, an override runs before the derived class's own
            ' field initializers and constructor body.
            initMsgBoxButtonsText()
            addButtons(p_msgBoxStyle)
            setTitel()
        End Sub

        ''' <summary>
        ''' Die Meldung steht vor ihrem Besitzer (etwa dem Startbildschirm), auch ohne Fenstermanager.
        ''' </summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            Me.BringToFront()
        End Sub

        Public ReadOnly Property MsgBoxResult As MsgBoxResult
            Get
                Return m_MsgBoxResult
            End Get
        End Property

        Protected Overridable Sub initMsgBoxButtonsText()
            m_strMsgBoxButton_ABORT = "Abbrechen"
            m_strMsgBoxButton_CANCEL = "Abbruch"
            m_strMsgBoxButton_IGNORE = "Ignorieren"
            m_strMsgBoxButton_NO = "Nein"
            m_strMsgBoxButton_OK = "OK"
            m_strMsgBoxButton_RETRY = "Wiederholen"
            m_strMsgBoxButton_YES = "Ja"
        End Sub

        Public Overridable Sub setTitel()
            Me.Text = m_Titel
        End Sub

        Protected Sub setButtons(p_Enabled As Boolean)
            ' The panel holds only the buttons from addButton, so this enables or disables all
            ' result buttons together.
            For Each l_Button As Control In m_pnlButtons.Controls
                l_Button.Enabled = p_Enabled
            Next
        End Sub

        Private Sub addButtons(p_msgBoxStyle As MsgBoxStyle)
            ' The low bits of the style name the buttons, as in MsgBox.
            Select Case p_msgBoxStyle And &HF
                Case MsgBoxStyle.OkCancel
                    addButton(m_strMsgBoxButton_CANCEL, MsgBoxResult.Cancel)
                    addButton(m_strMsgBoxButton_OK, MsgBoxResult.Ok)
                Case MsgBoxStyle.AbortRetryIgnore
                    addButton(m_strMsgBoxButton_IGNORE, MsgBoxResult.Ignore)
                    addButton(m_strMsgBoxButton_RETRY, MsgBoxResult.Retry)
                    addButton(m_strMsgBoxButton_ABORT, MsgBoxResult.Abort)
                Case MsgBoxStyle.YesNoCancel
                    addButton(m_strMsgBoxButton_CANCEL, MsgBoxResult.Cancel)
                    addButton(m_strMsgBoxButton_NO, MsgBoxResult.No)
                    addButton(m_strMsgBoxButton_YES, MsgBoxResult.Yes)
                Case MsgBoxStyle.YesNo
                    addButton(m_strMsgBoxButton_NO, MsgBoxResult.No)
                    addButton(m_strMsgBoxButton_YES, MsgBoxResult.Yes)
                Case MsgBoxStyle.RetryCancel
                    addButton(m_strMsgBoxButton_CANCEL, MsgBoxResult.Cancel)
                    addButton(m_strMsgBoxButton_RETRY, MsgBoxResult.Retry)
                Case Else
                    addButton(m_strMsgBoxButton_OK, MsgBoxResult.Ok)
            End Select
        End Sub

        Private Sub addButton(p_Text As String, p_Result As MsgBoxResult)
            Dim l_Button As New Button()
            l_Button.Text = p_Text
            ' Each handler captures its own p_Result. Every button sets DialogResult to OK, so
            ' callers must read MsgBoxResult to tell the choice apart.
            AddHandler l_Button.Click, Sub()
                                           m_MsgBoxResult = p_Result
                                           Me.DialogResult = DialogResult.OK
                                           Me.Close()
                                       End Sub
            m_pnlButtons.Controls.Add(l_Button)
        End Sub

        Public Shared Function showMsgBox(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String) As MsgBoxResult
            ' Using disposes the form after ShowDialog returns. The result is read from the field
            ' before disposal, so it survives.
            Using l_dlg As New FrmMsgBox(p_parentForm, p_prompt, p_msgBoxStyle, p_title)
                l_dlg.ShowDialog(p_parentForm)
                Return l_dlg.MsgBoxResult
            End Using
        End Function

    End Class

End Namespace
