''' <summary>
''' Der Statusverwalter der Wechselrichtermaske (PVscout/FrmWechselrichter): eine Instanz für das
''' Programm; Ausnahmen beim Import und Export kommen ins Fehlerprotokoll (Galnelio.Log.Log).
''' </summary>
Public NotInheritable Class StatusManager

    Private Shared ReadOnly s_Instanz As New StatusManager()

    Private Sub New()
    End Sub

    Public Shared Function getInstance() As StatusManager
        Return s_Instanz
    End Function

    Public Sub addExceptionToLog(ByVal p_Exception As Exception)
        If p_Exception Is Nothing Then Return
        Galnelio.Log.Log.Add(p_Exception.GetType().FullName & ": " & p_Exception.Message & vbNewLine & p_Exception.StackTrace)
    End Sub

End Class
