Partial Public Class UserGestellsystemCalnoviaAuslastung

    ''' <summary>
    ''' Aus den Aufrufern geschrieben (.7, die Schienenlisten): prüft die Auslastung für den gewählten
    ''' Dachhaken, wie es die Hakenauswahl tut ("Auslastung checken", comboDachhaken_SelectedIndexChanged).
    ''' </summary>
    Private Sub AuslastungAktualisieren()
        Me.PruefeAuslastung(TryCast(Me.comboDachhaken.SelectedItem, Calnovia.Artikel.Haken))
    End Sub

    ''' <summary>
    ''' Aus den Aufrufern geschrieben (.7, lvsDerSchienenSteuern): füllt eine Schienenliste mit den
    ''' Trägerprofilen, die zum Gestellsystem und zum gewählten Dachhaken passen (initSchienen).
    ''' </summary>
    Private Sub lvAuslastungFuellen(ByVal p_lv As ListView)
        Me.initSchienen(p_lv, TryCast(Me.comboDachhaken.SelectedItem, Calnovia.Artikel.Haken))
    End Sub

End Class
