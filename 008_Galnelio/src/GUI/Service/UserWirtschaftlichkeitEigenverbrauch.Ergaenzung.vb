Namespace GUI.Service

    ' Aus dem Aufrufer (UserWirtschaftlichkeitEigenverbrauch.3, buQuicktipNetzbezugsstrom_Click) geschrieben:
    ' der Quicktip zeigt seine Zeilen und die Meldung im Statusmonitor, wie die Finanzierungsseite (AttachToMonitor).
    Partial Public Class UserWirtschaftlichkeitEigenverbrauch

        ''' <summary>Die Texte der Seite nach ihrer Textnummer in der eingestellten Sprache.</summary>
        Private NotInheritable Class Sprachmodul
            Public Shared Function GetText(ByVal p_TextNr As Integer) As String
                Return Galnelio.Sprache.Sprache.getText(p_TextNr)
            End Function
        End Class

        ''' <summary>
        ''' Der Designer legt die Felder einer anderen Fassung an (Wartung, Energiekosten, Förderung), die nichts liest.
        ''' Hier entstehen an ihrer Stelle die Felder, die SchreibeWerte und LeseWerte füllen und lesen: oben der
        ''' Schalter des Direktverbrauchs mit der Überschrift, darunter je Wert eine Zeile aus Beschriftung und Feld.
        ''' </summary>
        Private Sub InitializeEingabefelder()
            Me.Controls.Clear()
            Me.chkDirektverbrauch = New Galnelio.Controls.CheckBoxLanguage With {.Checked = True, .Location = New Point(3, 5), .Size = New Size(15, 14)}
            Me.lblHeadline = New Galnelio.Controls.LabelLanguage With {.TextKey = "Eigenverbrauch", .Text = "Eigenverbrauch", .Location = New Point(24, 3), .Size = New Size(400, 20)}
            AddHandler Me.chkDirektverbrauch.CheckedChanged, AddressOf Me.chkDirektverbrauch_CheckedChanged
            AddHandler Me.lblHeadline.Click, AddressOf Me.lblHeadline_Click
            Me.Controls.Add(Me.chkDirektverbrauch)
            Me.Controls.Add(Me.lblHeadline)
            Me.comboDirektverbrauchStartJahr = New Galnelio.Controls.ComboBoxLanguage With {.DropDownStyle = ComboBoxStyle.DropDownList}
            Me.nudDirektverbrauchsquote = New Galnelio.Controls.NumericUpDown With {.DecimalPlaces = 2}
            Me.txtKostenNetzbezugsstrom = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.nudPreissteigerungNetzbezugsstrom = New Galnelio.Controls.NumericUpDown With {.DecimalPlaces = 2}
            Me.txtEEGUmlage = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtEinmaligeKosten = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtRegelmaessigeKosten = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.comboPersonenidentitaet = New Galnelio.Controls.ComboBoxLanguage With {.DropDownStyle = ComboBoxStyle.DropDownList}
            Dim l_Zeilen As New List(Of KeyValuePair(Of String, Control)) From {
                New KeyValuePair(Of String, Control)("Direktverbrauch ab Jahr", Me.comboDirektverbrauchStartJahr),
                New KeyValuePair(Of String, Control)("Direktverbrauchsquote (%)", Me.nudDirektverbrauchsquote),
                New KeyValuePair(Of String, Control)("Kosten Netzbezugsstrom (ct/kWh)", Me.txtKostenNetzbezugsstrom),
                New KeyValuePair(Of String, Control)("Preissteigerung Netzbezugsstrom (%/Jahr)", Me.nudPreissteigerungNetzbezugsstrom),
                New KeyValuePair(Of String, Control)("EEG-Umlage (ct/kWh)", Me.txtEEGUmlage),
                New KeyValuePair(Of String, Control)("Einmalige Kosten (EUR)", Me.txtEinmaligeKosten),
                New KeyValuePair(Of String, Control)("Regelmäßige Kosten (EUR/Jahr)", Me.txtRegelmaessigeKosten),
                New KeyValuePair(Of String, Control)("Personenidentität", Me.comboPersonenidentitaet)}
            For i As Integer = 0 To l_Zeilen.Count - 1
                Me.Controls.Add(New Galnelio.Controls.LabelLanguage With {.TextKey = l_Zeilen(i).Key, .Text = l_Zeilen(i).Key, .Location = New Point(24, m_Klein + i * 26 + 3), .Size = New Size(290, 20)})
                l_Zeilen(i).Value.Location = New Point(320, m_Klein + i * 26)
                l_Zeilen(i).Value.Width = 150
                Me.Controls.Add(l_Zeilen(i).Value)
            Next
            Me.Size = New Size(Me.Width, m_Klein + l_Zeilen.Count * 26 + 8)
        End Sub

        ''' <summary>Eine Textzeile im Statusmonitor, als von dieser Seite kommend.</summary>
        Private Sub SetStatusZeile(ByVal p_Text As String)
            Me.SetStatus(New Galnelio.Controls.StatusMonitor.Objekt(p_Text, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
        End Sub

        ''' <summary>Zeigt ein Objekt im Statusmonitor, als von dieser Seite kommend.</summary>
        Private Sub SetStatus(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
        End Sub

    End Class

End Namespace
