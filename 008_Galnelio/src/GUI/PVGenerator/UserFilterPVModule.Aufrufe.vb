Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule

    ' ---- Aus den Aufrufern geschrieben (Session 6) ----

    ''' <summary>Übernimmt den Filter beim Schließen der Filteransicht: die Module werden nach ihm vorsortiert (wie die Schaltfläche Vorsortieren).</summary>
    Public Sub uebernehmeFilter()
        Me.buVorsotieren_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Die Filteransicht arbeitet auf den übergebenen Modulen: ihre Bereichsgrenzen folgen ihnen.</summary>
    Public Sub initFilter(ByVal p_PVModule As List(Of Galnelio.Artikel.PVModul))
        Me.setztMinimaleUndMaximaleWerte(p_PVModule.ToArray())
    End Sub

    ''' <summary>Das Modul, das die Filteransicht zuletzt gezeigt hat (das erste der gefilterten Module): gehaltener Wert.</summary>
    Public Property GezeigtesModul As Galnelio.Artikel.PVModul

    Private Sub zeigeModul(ByVal p_Modul As Galnelio.Artikel.PVModul)
        Me.GezeigtesModul = p_Modul
    End Sub

    ''' <summary>Vor dem Speichern eines Filters übernimmt die Seite ihre Einstellungen (SaveMe).</summary>
    Private Sub uebernehmeEinstellungen(ByVal sender As Object, ByVal e As EventArgs)
        Me.SaveMe()
    End Sub

    ''' <summary>Nach dem Speichern zeigt die Auswahl der gespeicherten Filter den gespeicherten Filter mit an.</summary>
    Private Sub EintragInCbComboGefiltert()
        Me.initComboBoxFilter(Me.get_Filter_name(), True)
    End Sub

    ''' <summary>Nach dem Vorsortieren: das Löschen eines Filters geht nur, wenn es gespeicherte Filter gibt.</summary>
    Private Sub aktualisiereButtons()
        Me.buFilterLoeschen.Enabled = Me.comboFilterWaehlen.Items.Count > 0
    End Sub

    ''' <summary>Der Textschlüssel, wie die Designer ihn setzen (GUI.Basis.UserAuswahlModul): gehaltener Wert.</summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property TextLanguage As String

End Class
End Namespace
