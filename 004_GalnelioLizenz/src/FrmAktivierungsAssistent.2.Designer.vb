Partial Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdWeiter As System.Windows.Forms.Button
    Friend WithEvents cmdZurueck As System.Windows.Forms.Button
    Friend WithEvents grbLizenz As System.Windows.Forms.GroupBox
    Friend WithEvents txtInfo1 As System.Windows.Forms.TextBox
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents txtInfo3 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo2 As System.Windows.Forms.TextBox
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents grbHinweis As System.Windows.Forms.GroupBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txtHinweis As System.Windows.Forms.TextBox
    Friend WithEvents grbAssistent As System.Windows.Forms.GroupBox
    Friend WithEvents lblFusszeile As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAktivierungsAssistent))
        Me.cmdWeiter = New System.Windows.Forms.Button()
        Me.cmdZurueck = New System.Windows.Forms.Button()
        Me.grbLizenz = New System.Windows.Forms.GroupBox()
        Me.txtInfo1 = New System.Windows.Forms.TextBox()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.txtInfo3 = New System.Windows.Forms.TextBox()
        Me.txtInfo2 = New System.Windows.Forms.TextBox()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.grbHinweis = New System.Windows.Forms.GroupBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.txtHinweis = New System.Windows.Forms.TextBox()
        Me.grbAssistent = New System.Windows.Forms.GroupBox()
        Me.AssistentErgebnisOnlineDeaktivierung1 = New Global.AssistentErgebnisOnlineDeaktivierung()
        Me.AssistentAusgabeSeriennummer1 = New Global.AssistentAusgabeSeriennummer()
        Me.AssistentProxy1 = New Global.AssistentProxy()
        Me.AssistentTestzeitraum1 = New Global.AssistentTestzeitraum()
        Me.AssistentOfflineAktivierungPerTelefon1 = New Global.AssistentOfflineAktivierungPerTelefon()
        Me.AssistentAnforderungPerTelefon1 = New Global.AssistentAnforderungPerTelefon()
        Me.AssistentAnforderungPerFax1 = New Global.AssistentAnforderungPerFax()
        Me.AssistentAnforderungPerEmail1 = New Global.AssistentAnforderungPerEmail()
        Me.AssistentAuswahlAnforderungsMethode1 = New Global.AssistentAuswahlAnforderungsMethode()
        Me.AssistentErgebnisOfflineAktivierung1 = New Global.AssistentErgebnisOfflineAktivierung()
        Me.AssistentOfflineAktivierung1 = New Global.AssistentOfflineAktivierung()
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1 = New Global.AssistentWarteAufErgebnisDerOnlineAktivitaeten()
        Me.AssistentStart1 = New Global.AssistentStart()
        Me.AssistentEingabeSeriennummer1 = New Global.AssistentEingabeSeriennummer()
        Me.AssistentErgebnisOnlineAktivierung1 = New Global.AssistentErgebnisOnlineAktivierung()
        Me.AssistentAnforderungErfolgreich1 = New Global.AssistentAnforderungErfolgreich()
        Me.AssistentLizenzGueltig1 = New Global.AssistentLizenzGueltig()
        Me.lblFusszeile = New System.Windows.Forms.Label()
        Me.grbLizenz.SuspendLayout()
        Me.grbHinweis.SuspendLayout()
        Me.grbAssistent.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdWeiter
        '
        Me.cmdWeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWeiter.CausesValidation = False
        Me.cmdWeiter.Location = New System.Drawing.Point(822, 240)
        Me.cmdWeiter.Name = "cmdWeiter"
        Me.cmdWeiter.Size = New System.Drawing.Size(100, 23)
        Me.cmdWeiter.TabIndex = 8
        Me.cmdWeiter.Text = "Weiter"
        Me.cmdWeiter.UseVisualStyleBackColor = True
        '
        'cmdZurueck
        '
        Me.cmdZurueck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdZurueck.CausesValidation = False
        Me.cmdZurueck.Location = New System.Drawing.Point(716, 240)
        Me.cmdZurueck.Name = "cmdZurueck"
        Me.cmdZurueck.Size = New System.Drawing.Size(100, 23)
        Me.cmdZurueck.TabIndex = 9
        Me.cmdZurueck.Text = "Zurück"
        Me.cmdZurueck.UseVisualStyleBackColor = True
        '
        'grbLizenz
        '
        Me.grbLizenz.Controls.Add(Me.txtInfo1)
        Me.grbLizenz.Controls.Add(Me.lblInfo1)
        Me.grbLizenz.Controls.Add(Me.txtInfo3)
        Me.grbLizenz.Controls.Add(Me.txtInfo2)
        Me.grbLizenz.Controls.Add(Me.lblInfo3)
        Me.grbLizenz.Controls.Add(Me.lblInfo2)
        Me.grbLizenz.Location = New System.Drawing.Point(16, 16)
        Me.grbLizenz.Name = "grbLizenz"
        Me.grbLizenz.Size = New System.Drawing.Size(450, 100)
        Me.grbLizenz.TabIndex = 21
        Me.grbLizenz.TabStop = False
        Me.grbLizenz.Text = "Lizenz"
        '
        'txtInfo1
        '
        Me.txtInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfo1.Location = New System.Drawing.Point(160, 20)
        Me.txtInfo1.Name = "txtInfo1"
        Me.txtInfo1.ReadOnly = True
        Me.txtInfo1.Size = New System.Drawing.Size(280, 20)
        Me.txtInfo1.TabIndex = 7
        '
        'lblInfo1
        '
        Me.lblInfo1.Location = New System.Drawing.Point(12, 20)
        Me.lblInfo1.Margin = New System.Windows.Forms.Padding(8)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(140, 20)
        Me.lblInfo1.TabIndex = 6
        Me.lblInfo1.Text = "lblInfo1"
        Me.lblInfo1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInfo3
        '
        Me.txtInfo3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfo3.Location = New System.Drawing.Point(161, 72)
        Me.txtInfo3.Name = "txtInfo3"
        Me.txtInfo3.ReadOnly = True
        Me.txtInfo3.Size = New System.Drawing.Size(279, 20)
        Me.txtInfo3.TabIndex = 5
        '
        'txtInfo2
        '
        Me.txtInfo2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfo2.Location = New System.Drawing.Point(161, 46)
        Me.txtInfo2.Name = "txtInfo2"
        Me.txtInfo2.ReadOnly = True
        Me.txtInfo2.Size = New System.Drawing.Size(279, 20)
        Me.txtInfo2.TabIndex = 4
        '
        'lblInfo3
        '
        Me.lblInfo3.Location = New System.Drawing.Point(12, 72)
        Me.lblInfo3.Name = "lblInfo3"
        Me.lblInfo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo3.Size = New System.Drawing.Size(140, 20)
        Me.lblInfo3.TabIndex = 2
        Me.lblInfo3.Text = "lblInfo3"
        Me.lblInfo3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInfo2
        '
        Me.lblInfo2.Location = New System.Drawing.Point(12, 46)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(140, 20)
        Me.lblInfo2.TabIndex = 1
        Me.lblInfo2.Text = "lblInfo2"
        Me.lblInfo2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grbHinweis
        '
        Me.grbHinweis.Controls.Add(Me.txtStatus)
        Me.grbHinweis.Controls.Add(Me.lblStatus)
        Me.grbHinweis.Controls.Add(Me.txtHinweis)
        Me.grbHinweis.Location = New System.Drawing.Point(16, 128)
        Me.grbHinweis.Margin = New System.Windows.Forms.Padding(8)
        Me.grbHinweis.Name = "grbHinweis"
        Me.grbHinweis.Size = New System.Drawing.Size(450, 100)
        Me.grbHinweis.TabIndex = 25
        Me.grbHinweis.TabStop = False
        Me.grbHinweis.Text = "Hinweis"
        '
        'txtStatus
        '
        Me.txtStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.ForeColor = System.Drawing.Color.Red
        Me.txtStatus.Location = New System.Drawing.Point(373, 66)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(66, 20)
        Me.txtStatus.TabIndex = 12
        Me.txtStatus.Text = "0"
        Me.txtStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(11, 66)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(356, 20)
        Me.lblStatus.TabIndex = 11
        Me.lblStatus.Text = "lblStatus"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinweis
        '
        Me.txtHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHinweis.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHinweis.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHinweis.Location = New System.Drawing.Point(12, 20)
        Me.txtHinweis.Multiline = True
        Me.txtHinweis.Name = "txtHinweis"
        Me.txtHinweis.ReadOnly = True
        Me.txtHinweis.Size = New System.Drawing.Size(428, 74)
        Me.txtHinweis.TabIndex = 9
        Me.txtHinweis.Text = resources.GetString("txtHinweis.Text")
        '
        'grbAssistent
        '
        Me.grbAssistent.Controls.Add(Me.AssistentErgebnisOnlineDeaktivierung1)
        Me.grbAssistent.Controls.Add(Me.AssistentAusgabeSeriennummer1)
        Me.grbAssistent.Controls.Add(Me.AssistentProxy1)
        Me.grbAssistent.Controls.Add(Me.AssistentTestzeitraum1)
        Me.grbAssistent.Controls.Add(Me.AssistentOfflineAktivierungPerTelefon1)
        Me.grbAssistent.Controls.Add(Me.AssistentAnforderungPerTelefon1)
        Me.grbAssistent.Controls.Add(Me.AssistentAnforderungPerFax1)
        Me.grbAssistent.Controls.Add(Me.AssistentAnforderungPerEmail1)
        Me.grbAssistent.Controls.Add(Me.AssistentAuswahlAnforderungsMethode1)
        Me.grbAssistent.Controls.Add(Me.AssistentErgebnisOfflineAktivierung1)
        Me.grbAssistent.Controls.Add(Me.AssistentOfflineAktivierung1)
        Me.grbAssistent.Controls.Add(Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1)
        Me.grbAssistent.Controls.Add(Me.AssistentStart1)
        Me.grbAssistent.Controls.Add(Me.AssistentEingabeSeriennummer1)
        Me.grbAssistent.Controls.Add(Me.AssistentErgebnisOnlineAktivierung1)
        Me.grbAssistent.Controls.Add(Me.AssistentAnforderungErfolgreich1)
        Me.grbAssistent.Controls.Add(Me.AssistentLizenzGueltig1)
        Me.grbAssistent.Location = New System.Drawing.Point(477, 16)
        Me.grbAssistent.Margin = New System.Windows.Forms.Padding(8)
        Me.grbAssistent.Name = "grbAssistent"
        Me.grbAssistent.Size = New System.Drawing.Size(445, 212)
        Me.grbAssistent.TabIndex = 26
        Me.grbAssistent.TabStop = False
        Me.grbAssistent.Text = "Assistent"
        '
        'AssistentErgebnisOnlineDeaktivierung1
        '
        Me.AssistentErgebnisOnlineDeaktivierung1.Beschreibung = "Ergebnis der Online-Deaktivierung"
        Me.AssistentErgebnisOnlineDeaktivierung1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentErgebnisOnlineDeaktivierung1.Name = "AssistentErgebnisOnlineDeaktivierung1"
        Me.AssistentErgebnisOnlineDeaktivierung1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentErgebnisOnlineDeaktivierung1.TabIndex = 18
        '
        'AssistentAusgabeSeriennummer1
        '
        Me.AssistentAusgabeSeriennummer1.Beschreibung = "Seriennummer"
        Me.AssistentAusgabeSeriennummer1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentAusgabeSeriennummer1.Name = "AssistentAusgabeSeriennummer1"
        Me.AssistentAusgabeSeriennummer1.Seriennummer = Nothing
        Me.AssistentAusgabeSeriennummer1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentAusgabeSeriennummer1.TabIndex = 17
        '
        'AssistentProxy1
        '
        Me.AssistentProxy1.Beschreibung = "Proxy"
        Me.AssistentProxy1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentProxy1.Name = "AssistentProxy1"
        Me.AssistentProxy1.Proxy = Nothing
        Me.AssistentProxy1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentProxy1.TabIndex = 13
        '
        'AssistentTestzeitraum1
        '
        Me.AssistentTestzeitraum1.Beschreibung = "Testzeitraum"
        Me.AssistentTestzeitraum1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentTestzeitraum1.Name = "AssistentTestzeitraum1"
        Me.AssistentTestzeitraum1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentTestzeitraum1.TabIndex = 12
        '
        'AssistentOfflineAktivierungPerTelefon1
        '
        Me.AssistentOfflineAktivierungPerTelefon1.Beschreibung = "Offline-Aktivierung per Telefon"
        Me.AssistentOfflineAktivierungPerTelefon1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentOfflineAktivierungPerTelefon1.Name = "AssistentOfflineAktivierungPerTelefon1"
        Me.AssistentOfflineAktivierungPerTelefon1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentOfflineAktivierungPerTelefon1.TabIndex = 11
        '
        'AssistentAnforderungPerTelefon1
        '
        Me.AssistentAnforderungPerTelefon1.Beschreibung = "Anforderung per Telefon"
        Me.AssistentAnforderungPerTelefon1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentAnforderungPerTelefon1.Name = "AssistentAnforderungPerTelefon1"
        Me.AssistentAnforderungPerTelefon1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentAnforderungPerTelefon1.TabIndex = 10
        '
        'AssistentAnforderungPerFax1
        '
        Me.AssistentAnforderungPerFax1.Beschreibung = "Anforderung per Fax"
        Me.AssistentAnforderungPerFax1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentAnforderungPerFax1.Name = "AssistentAnforderungPerFax1"
        Me.AssistentAnforderungPerFax1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentAnforderungPerFax1.TabIndex = 9
        '
        'AssistentAnforderungPerEmail1
        '
        Me.AssistentAnforderungPerEmail1.Beschreibung = "Anforderung per E-Mail"
        Me.AssistentAnforderungPerEmail1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentAnforderungPerEmail1.Name = "AssistentAnforderungPerEmail1"
        Me.AssistentAnforderungPerEmail1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentAnforderungPerEmail1.TabIndex = 8
        '
        'AssistentAuswahlAnforderungsMethode1
        '
        Me.AssistentAuswahlAnforderungsMethode1.Beschreibung = "Auswahl der Anforderungsmethode"
        Me.AssistentAuswahlAnforderungsMethode1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentAuswahlAnforderungsMethode1.Name = "AssistentAuswahlAnforderungsMethode1"
        Me.AssistentAuswahlAnforderungsMethode1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentAuswahlAnforderungsMethode1.TabIndex = 7
        '
        'AssistentErgebnisOfflineAktivierung1
        '
        Me.AssistentErgebnisOfflineAktivierung1.Beschreibung = "Ergebnis der Offline-Aktivierung"
        Me.AssistentErgebnisOfflineAktivierung1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentErgebnisOfflineAktivierung1.Name = "AssistentErgebnisOfflineAktivierung1"
        Me.AssistentErgebnisOfflineAktivierung1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentErgebnisOfflineAktivierung1.TabIndex = 6
        '
        'AssistentOfflineAktivierung1
        '
        Me.AssistentOfflineAktivierung1.Beschreibung = "Offline-Aktivierung"
        Me.AssistentOfflineAktivierung1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentOfflineAktivierung1.Name = "AssistentOfflineAktivierung1"
        Me.AssistentOfflineAktivierung1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentOfflineAktivierung1.TabIndex = 5
        '
        'AssistentWarteAufErgebnisDerOnlineAktivitaeten1
        '
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.ArtDerOnlineAktivitaet = Global.AssistentWarteAufErgebnisDerOnlineAktivitaeten.enumArtDerOnlineAktivitaet.Unbekannt
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.Beschreibung = "Warte auf Ergebnis"
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.Name = "AssistentWarteAufErgebnisDerOnlineAktivitaeten1"
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.TabIndex = 4
        '
        'AssistentStart1
        '
        Me.AssistentStart1.Beschreibung = "Start"
        Me.AssistentStart1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentStart1.Name = "AssistentStart1"
        Me.AssistentStart1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentStart1.TabIndex = 2
        '
        'AssistentEingabeSeriennummer1
        '
        Me.AssistentEingabeSeriennummer1.Beschreibung = "Seriennummer"
        Me.AssistentEingabeSeriennummer1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentEingabeSeriennummer1.Name = "AssistentEingabeSeriennummer1"
        Me.AssistentEingabeSeriennummer1.Seriennummer = Nothing
        Me.AssistentEingabeSeriennummer1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentEingabeSeriennummer1.TabIndex = 3
        '
        'AssistentErgebnisOnlineAktivierung1
        '
        Me.AssistentErgebnisOnlineAktivierung1.Beschreibung = "Ergebnis der Online-Aktivierung"
        Me.AssistentErgebnisOnlineAktivierung1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentErgebnisOnlineAktivierung1.Name = "AssistentErgebnisOnlineAktivierung1"
        Me.AssistentErgebnisOnlineAktivierung1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentErgebnisOnlineAktivierung1.TabIndex = 16
        '
        'AssistentAnforderungErfolgreich1
        '
        Me.AssistentAnforderungErfolgreich1.Beschreibung = "Anforderung erfolgreich"
        Me.AssistentAnforderungErfolgreich1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentAnforderungErfolgreich1.Name = "AssistentAnforderungErfolgreich1"
        Me.AssistentAnforderungErfolgreich1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentAnforderungErfolgreich1.TabIndex = 15
        '
        'AssistentLizenzGueltig1
        '
        Me.AssistentLizenzGueltig1.Beschreibung = "Lizenz gültig"
        Me.AssistentLizenzGueltig1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentLizenzGueltig1.Name = "AssistentLizenzGueltig1"
        Me.AssistentLizenzGueltig1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentLizenzGueltig1.TabIndex = 14
        '
        'lblFusszeile
        '
        Me.lblFusszeile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFusszeile.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblFusszeile.Location = New System.Drawing.Point(25, 240)
        Me.lblFusszeile.Name = "lblFusszeile"
        Me.lblFusszeile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFusszeile.Size = New System.Drawing.Size(431, 20)
        Me.lblFusszeile.TabIndex = 8
        Me.lblFusszeile.Text = "lblFusszeile"
        Me.lblFusszeile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAktivierungsAssistent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(930, 269)
        Me.Controls.Add(Me.lblFusszeile)
        Me.Controls.Add(Me.grbAssistent)
        Me.Controls.Add(Me.grbHinweis)
        Me.Controls.Add(Me.grbLizenz)
        Me.Controls.Add(Me.cmdZurueck)
        Me.Controls.Add(Me.cmdWeiter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmAktivierungsAssistent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmAktivierungsAssistent"
        Me.grbLizenz.ResumeLayout(False)
        Me.grbLizenz.PerformLayout()
        Me.grbHinweis.ResumeLayout(False)
        Me.grbHinweis.PerformLayout()
        Me.grbAssistent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
