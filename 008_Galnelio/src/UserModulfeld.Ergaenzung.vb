Imports Galnelio.Dachzeichnung.Typ

''' <summary>
''' Aus dem Aufrufer geschrieben (UserModulfeld.4, buOK_Click und Leistungsdefinitionsart_Changed): das Belegen nach
''' Leistung und die Eingabe der Leistung.
''' </summary>
Partial Public Class UserModulfeld

    ''' <summary>Im Leistungsmodus zeigt der Bildschirm das Feld der Leistung (labLeistung), sonst nicht.</summary>
    Private Sub SetLeistungsModus(ByVal p_Leistungsmodus As Boolean)
        Me.labLeistung.Visible = p_Leistungsmodus
    End Sub

    ''' <summary>
    ''' Belegt das aktive Dachelement mit so vielen Modulen des Daches, wie die eingegebene Leistung (kWp, labLeistung)
    ''' mindestens braucht, an der gewählten Startposition (ohne Wahl links oben), wie AddModulfeldNachAnzahl.
    ''' </summary>
    Private Sub BelegeNachLeistung()
        Dim ansicht As GUI.PVGenerator.UserDachZeichnung = CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung)
        Dim modul = ansicht.Dachzeichnung.PVModul
        If modul Is Nothing OrElse modul.leistung <= 0 Then Exit Sub

        Dim anzahlModule As Integer = CInt(Math.Ceiling(CDec(Me.labLeistung.Value) * 1000D / modul.leistung))
        Dim position As StartPosition = StartPosition.LINKSOBEN
        If TypeOf cbStartPosition.SelectedItem Is StartPosition Then position = CType(cbStartPosition.SelectedItem, StartPosition)

        ansicht.Dachzeichnung.AktivesElement.AddModulNachAnzahl(Not rbAnzZeilenUngerade.Checked, anzahlModule, position, -1)
        CType(myParentForm, FrmMain).RefreshMeAndMyChilds()
    End Sub

End Class
