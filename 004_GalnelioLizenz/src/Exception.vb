''' <summary>
''' Grundlage aller Ausnahmen der Lizenzprüfung; der Aufrufer fängt sie gemeinsam.
''' </summary>
Public Class Exception
    Inherits System.Exception

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Message As String, ByVal p_InnerException As System.Exception)
        MyBase.New(p_Message, p_InnerException)
    End Sub
End Class
