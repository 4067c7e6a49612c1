''' <summary>
''' Eigenschaften der Umgebung, in der das Programm läuft.
''' </summary>
Public Class StandardProperties

    ''' <summary>
    ''' Eine Demo-Sandbox ist auf diesem Rechner nicht eingerichtet.
    ''' </summary>
    Public Shared Function isRunningInADemoSandbox() As Boolean
        Return False
    End Function

End Class
