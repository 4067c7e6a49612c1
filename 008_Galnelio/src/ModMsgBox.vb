''' <summary>
''' Erweiterung der Standard-MsgBox-Klasse um nicht-modalen Nachrichtenfenster 
''' Anwendung des Wrappers:
'''     Aufruf von MsgBox() ohne Parent-Form wirkt wie Microsoft's MsgBox()
'''     mit Parent-Form wirkt wie eine Form des Interfaces 'IActivWindow'
''' </summary>
Public Module ModMsgBox

#Region "Alternative-MsgBox"

	''' <summary>
	''' Wrapperkonstruktor für eine MsgBox()-Anzeige. Ohne Form -> modales 
	''' MsgBox()-Fenster wird angezeigt.
	''' </summary>
	Public Function MsgBox(ByVal p_prompt As String, _
	 Optional ByVal p_msgBoxStyle As MsgBoxStyle = MsgBoxStyle.Information, _
	 Optional ByVal p_title As String = "", _
	 Optional ByVal p_FlashMode As UInteger = 0UI, _
	 Optional ByVal p_FlashCount As UShort = 0, _
	 Optional ByVal p_Speed As Integer = 0) As MsgBoxResult

		' Stays Nothing while no main window is open, so the box then has no parent.
		Dim l_parentForm As Form = Nothing

		' Only Nothing or an empty string is replaced; a title of spaces is kept as given.
		If String.IsNullOrEmpty(p_title) Then p_title = Application.ProductName

		If ModPVscout.g_dlgMain IsNot Nothing Then
			' DirectCast throws InvalidCastException if the main dialog is not a Form.
			l_parentForm = DirectCast(ModPVscout.g_dlgMain, Form)
		End If

		' Auto-close time is always 0 here, so a box opened through this overload never closes
		' itself.
		Return FrmMsgBox.showMsgBox(l_parentForm, p_prompt, p_msgBoxStyle, p_title, _
		 0, p_FlashMode, p_FlashCount, p_Speed)

	End Function

	''' <summary>
	''' Wrapperkonstruktor für eine MsgBox()-Anzeige. Mit Form -> nicht-modales 
	''' MsgBox()-Fenster wird angezeigt.
	''' </summary>
	Public Function MsgBox(ByVal p_parentForm As System.Windows.Forms.Form, _
	 ByVal p_prompt As String, _
	 Optional ByVal p_msgBoxStyle As MsgBoxStyle = MsgBoxStyle.Information, _
	 Optional ByVal p_title As String = "", _
	 Optional ByVal p_TimeToClose_sec As Integer = 0, _
	 Optional ByVal p_FlashMode As UInteger = 0UI, _
	 Optional ByVal p_FlashCount As UShort = 0, _
	 Optional ByVal p_Speed As Integer = 0) As MsgBoxResult

		' The parent is passed on unchanged; Nothing does not fall back to the main window.
		If String.IsNullOrEmpty(p_title) Then p_title = Application.ProductName
		Return FrmMsgBox.showMsgBox(p_parentForm, p_prompt, p_msgBoxStyle, p_title, _
		 p_TimeToClose_sec, p_FlashMode, p_FlashCount, p_Speed)

	End Function

	''' <summary>
	''' Wrapperkonstruktor für eine MsgBox, die sich nach p_TimeToClose_sec Sekunden von selber schließt. 
	''' Ohne Form -> modales MsgBox()-Fenster wird angezeigt.
	''' </summary>
	Public Function MsgBoxTimer(ByVal p_prompt As String, ByVal p_TimeToClose_sec As Integer, _
	 Optional ByVal p_msgBoxStyle As MsgBoxStyle = MsgBoxStyle.Information, _
	 Optional ByVal p_title As String = "") As MsgBoxResult

		Dim l_parentForm As Form = Nothing

		If String.IsNullOrEmpty(p_title) Then p_title = Application.ProductName

		If ModPVscout.g_dlgMain IsNot Nothing Then
			l_parentForm = DirectCast(ModPVscout.g_dlgMain, Form)
		End If

		' Flash mode, count and speed are fixed at 0, so timed boxes never flash.
		Return FrmMsgBox.showMsgBox(l_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec, 0UI, 0, 0)

	End Function

	''' <summary>
	''' spezieller Wrapperkonstruktor für eine MsgBox, die sich nach p_TimeToClose_sec Sekunden selber schließt. 
	''' Mit Form -> nicht-modales MsgBox()-Fenster wird angezeigt.
	''' </summary>
	Public Function MsgBoxTimer(ByVal p_parentForm As System.Windows.Forms.Form, ByVal p_prompt As String, ByVal p_TimeToClose_sec As Integer, _
								Optional ByVal p_msgBoxStyle As MsgBoxStyle = MsgBoxStyle.Information, _
								Optional ByVal p_title As String = "") As MsgBoxResult

		If String.IsNullOrEmpty(p_title) Then p_title = Application.ProductName
		Return FrmMsgBox.showMsgBox(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec, 0UI, 0, 0)

	End Function

#End Region

End Module
