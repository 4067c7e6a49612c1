Partial Public Class FrmAuswahlModul

    ''' <summary>
    ''' Beim Schließen: die Filterwahl merkt sich ihren Filter (wie beim Verlassen der Seite, setDeaktiv) und ihre
    ''' Meldung im Statusmonitor wird entfernt (aus FrmAuswahlModul_Closing geschrieben).
    ''' </summary>
    Private Sub saveFilterSettings(ByVal sender As Object, ByVal p_statusObj As Galnelio.Controls.StatusMonitor.Objekt)
        Me.userFilterPVModul.setDeaktiv()
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(sender, p_statusObj)
    End Sub

End Class

''' <summary>
''' Gleicht die Höhe der Schaltflächen eines Fensters an ihren Text an (aus dem Aufrufer in FrmAuswahlModul geschrieben:
''' nach dem Ein- oder Ausblenden des Filters).
''' </summary>
Friend Module ModPanelleFarblichHervorheben

    Public Sub hoeheButtonsAnpassen(ByVal p_Control As System.Windows.Forms.Control)
        For Each ctrl As System.Windows.Forms.Control In p_Control.Controls
            If TypeOf ctrl Is System.Windows.Forms.ButtonBase Then
                ctrl.Height = System.Math.Max(ctrl.Height, ctrl.PreferredSize.Height)
            End If
            hoeheButtonsAnpassen(ctrl)
        Next
    End Sub

End Module
