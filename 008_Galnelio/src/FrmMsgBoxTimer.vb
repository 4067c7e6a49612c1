Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports PVscout.Sprache


Partial Public Class FrmMsgBoxTimer
    Inherits Galnelio.Forms.FrmMsgBoxTimer

#Region "Show MsgBox with timer after TimeToClose_sec, even if no parent was specified"
    ''' <summary>
    ''' Displays a message box with a parent form and automatically closes it after a specified time interval.
    ''' </summary>
    ''' <param name="p_parentForm">The parent form for the message box.</param>
    ''' <param name="p_prompt">The message to display in the message box.</param>
    ''' <param name="p_msgBoxStyle">The style of the message box.</param>
    ''' <param name="p_title">The title of the message box.</param>
    ''' <param name="p_TimeToClose_sec">The time interval in seconds after which the message box will automatically close.</param>
    ''' <returns>The result of the message box.</returns>
    Public Overloads Shared Function showMsgBox(ByVal p_parentForm As Form, ByVal p_prompt As String, ByVal p_msgBoxStyle As MsgBoxStyle, ByVal p_title As String, ByVal p_TimeToClose_sec As Integer) As MsgBoxResult
        ' Init a TimerForm
        Dim msgBox As FrmMsgBoxTimer = New FrmMsgBoxTimer(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec)

        Application.EnableVisualStyles()

        ' Lets pending window messages be processed before the modal loop of ShowDialog starts.
        Application.DoEvents()

        ' add Form to parent
        If p_parentForm IsNot Nothing Then
            ' Owned forms stay above their owner and minimize with it, so the countdown box cannot
            ' end up hidden behind the parent.
            p_parentForm.AddOwnedForm(msgBox)
        End If

        ' bring my Form to front with focus to avoid parent form staying topmost
        msgBox.BringToFront()

        ' show Countdown Messagebox 
        msgBox.ShowDialog()

        ' remove owned Form
        If p_parentForm IsNot Nothing Then
            ' ShowDialog has returned by now, so the box is closed; detaching it removes it from
            ' the parent's OwnedForms.
            p_parentForm.RemoveOwnedForm(msgBox)
        End If

        ' Retrieve the result of the message box and returns it
        Dim result As MsgBoxResult = msgBox.MsgBoxResult
        msgBox.Dispose()
        Return result
    End Function
#End Region

    ''' <summary>
    ''' Initiates MsgBox Button-Texts.
    ''' </summary>
    Protected Overrides Sub initMsgBoxButtonsText()
        ' The base call runs first so the localized texts below replace its defaults; any caption
        ' not set here keeps the base value.
        MyBase.initMsgBoxButtonsText()
        ' ABORT
        m_strMsgBoxButton_ABORT = Sprache.getText("87066")
        ' CANCEL
        m_strMsgBoxButton_CANCEL = Sprache.getText("60037")
        ' IGNORE
        m_strMsgBoxButton_IGNORE = Sprache.getText("86139")
        ' NO
        m_strMsgBoxButton_NO = Sprache.getText("87061")
        ' OK
        m_strMsgBoxButton_OK = Sprache.getText("60029")
        ' RETRY
        m_strMsgBoxButton_RETRY = Sprache.getText("91360")
        ' YES
        m_strMsgBoxButton_YES = Sprache.getText("84108")
    End Sub
    Public Sub New(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String, p_TimeToClose_sec As Integer)
        MyBase.New(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec)
    End Sub
End Class
