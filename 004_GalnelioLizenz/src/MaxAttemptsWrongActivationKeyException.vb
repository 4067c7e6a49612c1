''' <summary>
''' Zu viele Versuche mit einem falschen Aktivierungscode.
''' </summary>
Public Class MaxAttemptsWrongActivationKeyException
    Inherits Exception
End Class
