Namespace GUI.Auslegung
Partial Public Class UserAuslegung

    ''' <summary>Das Fenster, in dem die Seite steht; die Dialoge der Seite gehören ihm.</summary>
    Protected ReadOnly Property RootMain As System.Windows.Forms.Form
        Get
            Return Me.FindForm()
        End Get
    End Property

    ''' <summary>Zeigt eine Meldung der Seite im Statusmonitor (wie ModPVscout die seinen).</summary>
    Protected Sub showStatusMonitorObjekt(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
    End Sub

    ''' <summary>Nimmt eine Meldung der Seite aus dem Statusmonitor.</summary>
    Protected Sub hideStatusMonitorObjekt(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_Objekt)
    End Sub

End Class
End Namespace
