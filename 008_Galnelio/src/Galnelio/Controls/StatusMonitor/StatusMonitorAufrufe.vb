Namespace Galnelio.Controls.StatusMonitor

    ''' <summary>
    ''' Die Aufrufe des Statusmonitors, wie die Masken sie ohne Klassennamen schreiben (mit Imports
    ''' Galnelio.Controls.StatusMonitor): jeder führt auf EventHandling bzw. den Statusmonitor des
    ''' Hauptfensters.
    ''' </summary>
    Public Module StatusMonitorAufrufe

        ''' <summary>Meldet ein Objekt an den Statusmonitor, wie EventHandling.setStatusMonitorSub.</summary>
        Public Sub setStatusMonitorSub(ByVal sender As Object, ByVal obj As Objekt)
            EventHandling.setStatusMonitorSub(sender, obj)
        End Sub

        ''' <summary>Nimmt ein Objekt aus dem Statusmonitor, wie EventHandling.resetStatusMonitorSub.</summary>
        Public Sub resetStatusMonitorSub(ByVal sender As Object, ByVal obj As Objekt)
            EventHandling.resetStatusMonitorSub(sender, obj)
        End Sub

        Public Sub resetStatusMonitorSub(ByVal sender As Object, ByVal p_Channel As String)
            EventHandling.resetStatusMonitorSub(sender, p_Channel)
        End Sub

        ''' <summary>Der Statusmonitor des Hauptfensters.</summary>
        Public ReadOnly Property Instanz As UserControl
            Get
                Return g_dlgMain.subNavUserStatusMonitor
            End Get
        End Property

        ''' <summary>Der Text einer Meldung, wie der Statusmonitor ihn zeigt.</summary>
        Public Function getMessageText(ByVal p_Message As Message) As String
            Return p_Message.ToString()
        End Function

    End Module

End Namespace
