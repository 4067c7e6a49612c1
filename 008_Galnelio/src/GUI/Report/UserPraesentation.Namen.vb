Imports Galnelio.Controls

Namespace GUI.Report
    ''' <summary>
    ''' Die Namen, unter denen die Teile der Seite Präsentation ihre Hilfsroutinen rufen; jeder führt auf
    ''' die Routine, die es dafür gibt.
    ''' </summary>
    Partial Class UserPraesentation
        Inherits Galnelio.UserControl

        ''' <summary>Setzt das Auswahlkästchen einer Ausdruckseite, wie checkCheckBoxIfEnabled.</summary>
        Private Sub setzeAuswahl(ByVal p_cb As CheckBoxLanguage, ByVal p_check As Boolean, ByVal p_was As DruckAuswahl.enumWasIstZuDrucken)
            Me.checkCheckBoxIfEnabled(p_cb, p_check, p_was)
        End Sub

        ''' <summary>Meldet die geänderte Auswahl einer Ausdruckseite, wie doEventDruckAuswahlChanged.</summary>
        Private Sub setIsDruckAuswahlChange(ByVal p_seite As UserPraesentation, ByVal p_cb As CheckBoxLanguage, ByVal p_was As DruckAuswahl.enumWasIstZuDrucken)
            p_seite.doEventDruckAuswahlChanged(p_cb, p_was)
        End Sub

        ''' <summary>Gibt die Anzahl einer Ausdruckseite frei oder sperrt sie, wie doEventDruckAuswahlChangedSetNumeric.</summary>
        Private Sub setAnzahlEnabled(ByVal p_numeric As Galnelio.Controls.NumericUpDown, ByVal p_Enable As Boolean)
            Me.doEventDruckAuswahlChangedSetNumeric(p_numeric, p_Enable)
        End Sub

        ''' <summary>Die Namen, unter denen die Dachzeichnungs-Seiten (.8) dieselben Routinen rufen wie die übrigen (.7).</summary>
        Private Sub setzeDrucken(ByVal p_seite As UserPraesentation, ByVal p_cb As CheckBoxLanguage, ByVal p_was As DruckAuswahl.enumWasIstZuDrucken)
            Me.setIsDruckAuswahlChange(p_seite, p_cb, p_was)
        End Sub

        Private Sub setzeNumericUpDownEnabled(ByVal p_numeric As Galnelio.Controls.NumericUpDown, ByVal p_Enable As Boolean)
            Me.setAnzahlEnabled(p_numeric, p_Enable)
        End Sub

        Private Sub setzeAnzahlSeiten(ByVal p_was As DruckAuswahl.enumWasIstZuDrucken, ByVal p_anzahl As Decimal)
            Me.setAnzahlenMultipage(p_was, p_anzahl)
        End Sub

        ''' <summary>Die Namen, unter denen die Wirtschaftlichkeits-Seiten (.9) dieselben Routinen rufen.</summary>
        Private Sub setDruckAuswahl(ByVal p_sender As Object, ByVal p_was As DruckAuswahl.enumWasIstZuDrucken)
            Me.doEventDruckAuswahlChanged(DirectCast(p_sender, CheckBoxLanguage), p_was)
        End Sub

        Private Sub setNumericEnabled(ByVal p_numeric As Galnelio.Controls.NumericUpDown, ByVal p_Enable As Boolean)
            Me.setAnzahlEnabled(p_numeric, p_Enable)
        End Sub

        Private Sub setDruckAnzahl(ByVal p_was As DruckAuswahl.enumWasIstZuDrucken, ByVal p_anzahl As Decimal)
            Me.setAnzahlenMultipage(p_was, p_anzahl)
        End Sub

        ''' <summary>Die Beschriftung einer Ausdruckseite übernimmt den Text ihres Auswahlkästchens.</summary>
        Private Sub uebernehmeText(ByVal p_label As LabelLanguage, ByVal p_text As String)
            p_label.Text = p_text
        End Sub

        ''' <summary>Setzt ein Auswahlkästchen der Mappen-Vorauswahl, wenn es wählbar ist (wie checkOrUncheckAll).</summary>
        Private Sub checkControl(ByVal p_check As Boolean, ByVal p_cb As CheckBoxLanguage)
            If p_cb IsNot Nothing AndAlso p_cb.Enabled Then
                p_cb.Checked = p_check
            End If
        End Sub

        ''' <summary>Setzt oder löscht die Auswahlkästchen einer Gruppe (Doppelklick auf ihren Kopf), wie checkOrUncheckAll.</summary>
        Private Sub toggleGroupBox(ByVal p_check As Boolean, ByVal p_grp As GroupBoxLanguage)
            Me.checkOrUncheckAll(p_check, p_grp)
        End Sub

        Private m_AnzeigeRB As Boolean

        ''' <summary>Ob die Seite in der RB-Anzeige steht; die Mappen-Vorauswahl verlässt sie zuerst.</summary>
        Private Function isAnzeigeRB() As Boolean
            Return m_AnzeigeRB
        End Function

        Private Sub SetAnzeigeRB(ByVal p_anzeigeRB As Boolean)
            m_AnzeigeRB = p_anzeigeRB
        End Sub

        ''' <summary>Frischt die Anzeige der Auswahl und die Druckknöpfe nach, wie setButtonsDruckMoeglich.</summary>
        Private Sub aktualisiereAuswahl()
            Me.setButtonsDruckMoeglich()
        End Sub

        ''' <summary>Ein Auswahlkästchen hat sich geändert: die Auswahl wird nachgeführt.</summary>
        Private Sub checkBoxen_CheckedChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
            Me.aktualisiereAuswahl()
        End Sub

        ''' <summary>Das Hauptfenster, in dem die Seite steht (ModPVscout.g_dlgMain).</summary>
        Private ReadOnly Property g_MainFrame As FrmMain
            Get
                Return ModPVscout.g_dlgMain
            End Get
        End Property

        ''' <summary>
        ''' Die Preisliste hängt an der Stückliste: sie ist nur wählbar, wenn sie verborgen ist oder die
        ''' Stückliste gewählt ist, sonst gesperrt und abgewählt (wie setAktiv es beim Öffnen setzt).
        ''' </summary>
        Private Sub cbStueckliste_CheckedChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
            If Not cbPreisliste.Visible OrElse cbStueckliste.Checked Then
                cbPreisliste.Enabled = True
            Else
                cbPreisliste.Enabled = False
                cbPreisliste.Checked = False
            End If
        End Sub

        ''' <summary>Frischt die Anzeige der Auswahl nach, wie aktualisiereAuswahl.</summary>
        Private Sub aktualisiereDruckauswahl()
            Me.aktualisiereAuswahl()
        End Sub

        ''' <summary>Zählt die gewählten Seiten neu (Anzeige der Auswahl und Druckknöpfe), wie setButtonsDruckMoeglich.</summary>
        Private Sub aktualisiereSeitenanzahl()
            Me.setButtonsDruckMoeglich()
        End Sub

        ''' <summary>Nach einer geänderten Auswahl wird neu gezählt.</summary>
        Private Sub DruckAuswahlChanged()
            Me.aktualisiereSeitenanzahl()
        End Sub

        ''' <summary>
        ''' Die vier Vorlagen der Auswahl (comboAuswahl) setzen die Mappen-Vorauswahl der Seite, in der
        ''' Reihenfolge, in der sie stehen: Baustellenmappe, Kundenmappe, PrivaRen, Ixdalin.
        ''' </summary>
        Private Sub applyVorlage1()
            Me.checkBaustellenmappe()
        End Sub

        Private Sub applyVorlage2()
            Me.checkKundenmappe()
        End Sub

        Private Sub applyVorlage3()
            Me.checkPrivaRen()
        End Sub

        Private Sub applyVorlage4()
            Me.checkIxdalin()
        End Sub

        ''' <summary>
        ''' Der Export der eigenen Zeitreihen (Zeitschritte-Export mit Startjahr und Jahresanzahl): die Auswahl
        ''' "tabEigeneZeitreihen" gibt ihn frei, die Auswahl "Akkus" sperrt ihn (comboAuswahl_SelectedTextKeyChanged).
        ''' </summary>
        Private Sub setEigeneZeitreihenAktiv(ByVal p_aktiv As Boolean)
            Me.buZeitschritteExport.Enabled = p_aktiv
            Me.comboExportErtragJahrStart.Enabled = p_aktiv
            Me.comboExportErtragJahrAnzahl.Enabled = p_aktiv
        End Sub

        ''' <summary>Das Auswahlkästchen der Wirtschaftlichkeit der Präsentation, wie die übrigen Auswahlkästchen (checkBoxen_CheckedChanged).</summary>
        Private Sub CheckBoxWirtschaftlichkeit_CheckedChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
            Me.checkBoxen_CheckedChanged(p_sender, p_e)
        End Sub

    End Class
End Namespace
