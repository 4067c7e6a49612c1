''' <summary>
''' Der Kreditkonditionen-Editor, wie die Wirtschaftlichkeitsseite ihn öffnet: sein Designer
''' (FrmKreditkonditionen.2) legt die Steuerelemente unter Platznamen an (ComboBox3 ...), der Code
''' nennt sie nach ihrer Aufgabe (cboKonditionen ...) und hat Handler, die niemand anbindet.
''' </summary>
Partial Public Class FrmKreditkonditionen

    ''' <summary>
    ''' Die Namen des Codes zeigen auf die Steuerelemente des Designers an derselben Stelle (Kondition
    ''' oben, darunter die Zinsbindung in Jahren, Art des Kredits, Tilgungsfrequenz, Zinssteigerung mit Quicktip und Hinweis, die Knöpfe
    ''' Variante neu, Kondition neu und löschen unten links); die Handler gehen an ihre Steuerelemente.
    ''' </summary>
    Private Sub VerbindeSteuerelemente(ByVal p_Parent As System.Windows.Forms.Form)
        cboKonditionen = ComboBox3
        tbBindungsdauer = NumericUpDown2
        cboTypKredit = ComboBox1
        cboTilgungsfrequenz = ComboBox2
        checkBoxZinsteigerung = CheckBox1
        labZinssteigerung = LabelLanguage5
        NumericUpDownZinssteigerung = NumericUpDown1
        buQuicktipZinssteigerung = ButtonLanguage4
        tbInfoZinssteigerung = TextBoxMaskedLanguage1
        buVariantNeu = ButtonLanguage1
        buKonditionNeu = ButtonLanguage2
        buKonditionLoeschen = ButtonLanguage3

        AddHandler cboKonditionen.SelectedIndexChanged, AddressOf comboKondtionen_SelectedIndexChanged
        AddHandler checkBoxZinsteigerung.CheckedChanged, AddressOf checkBoxZinsteigerung_CheckedChanged
        AddHandler labZinssteigerung.Click, AddressOf labZinssteigerung_Click
        AddHandler buQuicktipZinssteigerung.Click, AddressOf buQuicktipZinssteigerung_Click
        AddHandler buVariantNeu.Click, AddressOf buVariantNeu_Click
        AddHandler buKonditionNeu.Click, AddressOf buKonditionNeu_Click
        AddHandler buKonditionLoeschen.Click, AddressOf buKonditionLoeschen_Click

        ' OK und Übernehmen haben ihren Platz im Designer und ihre Handler; OK prüft, speichert und
        ' schließt selbst (buOk_Click): bei ungültiger Eingabe bleibt der Editor offen.
        Me.ShowOkButton = True
        Me.ShowUebernehmenButton = True
        Me.CloseByOK = False
        AddHandler Me.Ok, AddressOf buOk_Click
        AddHandler Me.Uebernehmen, AddressOf buUebernehmen_Click
        ' jedes Schließen schreibt die Liste (FrmKreditkonditionen_Closing)
        AddHandler Me.FormClosing, AddressOf FrmKreditkonditionen_Closing

        ' die Daten des Projekts gibt das Hauptfenster (wirtschaftlichkeitsDatenHolenFuerFrmKreditkonditionen)
        If TypeOf p_Parent Is FrmMain Then
            AddHandler Me.wirtschaftlichkeitsDatenHolen, AddressOf DirectCast(p_Parent, FrmMain).wirtschaftlichkeitsDatenHolenFuerFrmKreditkonditionen
        End If
    End Sub

    ''' <summary>Beim Öffnen: die Auswahllisten, dann die Kondition über das Hauptfenster auf die Oberfläche.</summary>
    Private Sub FrmKreditkonditionen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.InitComboTilgungsart()
        Me.InitComboTilgunsfrequenz()
        RaiseEvent wirtschaftlichkeitsDatenHolen(Me, AddressOf schreibeWerteAufGui)
    End Sub

End Class
