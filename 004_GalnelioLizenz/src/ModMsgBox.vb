''' <summary>
''' Routes message-box requests either to delegates registered through initMsgBox or, when a
''' delegate is Nothing, to the matching built-in form. The two delegates live in module fields
''' shared by every caller, so a registration affects all later calls. Both functions first replace
''' a null or empty title with the application's product name.
''' </summary>
Public Module ModMsgBox
    Private m_funcMsgBox As ModSplashScreen.delegateMsgBox
    Private m_funcMsgBoxTimer As ModSplashScreen.delegateMsgBoxTimer

    ''' <summary>
    ''' Passing Nothing for either delegate brings back the built-in form for that kind of box.
    ''' </summary>
    Public Sub initMsgBox(ByVal p_funcMsgBox As ModSplashScreen.delegateMsgBox, ByVal p_funcMsgBoxTimer As ModSplashScreen.delegateMsgBoxTimer)
        m_funcMsgBox = p_funcMsgBox
        m_funcMsgBoxTimer = p_funcMsgBoxTimer
    End Sub

    Friend Function showMsgBox(ByVal p_parentForm As System.Windows.Forms.Form, ByVal p_prompt As String, Optional ByVal p_msgBoxStyle As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal p_title As String = "") As MsgBoxResult
        If String.IsNullOrEmpty(p_title) Then
            p_title = System.Windows.Forms.Application.ProductName
        End If

        If m_funcMsgBox Is Nothing Then
            Return Galnelio.Forms.FrmMsgBox.showMsgBox(p_parentForm, p_prompt, p_msgBoxStyle, p_title)
        Else
            Return m_funcMsgBox(p_parentForm, p_prompt, p_msgBoxStyle, p_title)
        End If
    End Function

    Friend Function showMsgBoxTimer(ByVal p_parentForm As System.Windows.Forms.Form, ByVal p_prompt As String, ByVal p_TimeToClose_sec As Integer, Optional ByVal p_msgBoxStyle As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal p_title As String = "") As MsgBoxResult
        If String.IsNullOrEmpty(p_title) Then
            p_title = System.Windows.Forms.Application.ProductName
        End If

        If m_funcMsgBoxTimer Is Nothing Then
            ' The built-in form takes the timeout last, while the delegate takes it right after
            ' the prompt, so the two calls order their arguments differently.
            Return Galnelio.Forms.FrmMsgBoxTimer.showMsgBox(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec)
        Else
            Return m_funcMsgBoxTimer(p_parentForm, p_prompt, p_TimeToClose_sec, p_msgBoxStyle, p_title)
        End If
    End Function
End Module
