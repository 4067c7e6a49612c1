Namespace GUI.Service

    Partial Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl

        ''' <summary>Zeigt einen Hinweis im Statusmonitor, wie StatusMonitor.EventHandling.setStatusMonitorSub.</summary>
        Private Sub AttachToMonitor(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_obj)
        End Sub

        ''' <summary>Zeigt ein Objekt im Statusmonitor, als von p_sender kommend (EventHandling.setStatusMonitorSub).</summary>
        Private Sub setStatus(ByVal p_sender As Object, ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(p_sender, p_obj)
        End Sub

        ''' <summary>Zeigt einen Text im Statusmonitor, in der Farbe und Anzeige der Hinweise dieser Seite (STANDARD, NOTALWAYS).</summary>
        Private Sub setStatus(ByVal p_sender As Object, ByVal p_Text As String)
            setStatus(p_sender, New Galnelio.Controls.StatusMonitor.Objekt(p_Text, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
        End Sub

        ''' <summary>Zeigt eine Meldung dieser Seite im Statusmonitor.</summary>
        Private Sub AddObjekt(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
            setStatus(Me, p_obj)
        End Sub

        ''' <summary>Nimmt eine Meldung dieser Seite aus dem Statusmonitor (EventHandling.resetStatusMonitorSub).</summary>
        Private Sub RemoveObjekt(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_obj)
        End Sub

        ''' <summary>Das Hauptfenster, dem die Dialoge dieser Seite gehören.</summary>
        Private Function getMain() As System.Windows.Forms.Form
            Return ModPVscout.g_dlgMain
        End Function

        ''' <summary>Diese Seite als Absender ihrer Statusmeldungen.</summary>
        Private ReadOnly Property objWirtschaftlichkeitsFinanzierung As UserWirtschaftlichkeitsFinanzierung
            Get
                Return Me
            End Get
        End Property

    End Class

End Namespace
