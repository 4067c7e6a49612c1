Partial Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form


    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAktivierungsAssistent))
        Me.buWeiter = New System.Windows.Forms.Button()
        Me.buZurueck = New System.Windows.Forms.Button()
        Me.grpProduktinformation = New System.Windows.Forms.GroupBox()
        Me.tbProduktfirma = New System.Windows.Forms.TextBox()
        Me.labProduktfirma = New System.Windows.Forms.Label()
        Me.tbProduktversion = New System.Windows.Forms.TextBox()
        Me.tbProduktname = New System.Windows.Forms.TextBox()
        Me.labProduktversion = New System.Windows.Forms.Label()
        Me.labProduktname = New System.Windows.Forms.Label()
        Me.grpHinweise = New System.Windows.Forms.GroupBox()
        Me.tbRestlicheTageBisEndeTest = New System.Windows.Forms.TextBox()
        Me.labRestlicheTageBisEndeTest = New System.Windows.Forms.Label()
        Me.labHinweise = New System.Windows.Forms.TextBox()
        Me.grpOptionen = New System.Windows.Forms.GroupBox()
        Me.AssistentErgebnisOnlineDeaktivierung1 = New AssistentErgebnisOnlineDeaktivierung()
        Me.AssistentAusgabeSeriennummer1 = New AssistentAusgabeSeriennummer()
        Me.AssistentProxy1 = New AssistentProxy()
        Me.AssistentTestzeitraum1 = New AssistentTestzeitraum()
        Me.AssistentOfflineAktivierungPerTelefon1 = New AssistentOfflineAktivierungPerTelefon()
        Me.AssistentAnforderungPerTelefon1 = New AssistentAnforderungPerTelefon()
        Me.AssistentAnforderungPerFax1 = New AssistentAnforderungPerFax()
        Me.AssistentAnforderungPerEmail1 = New AssistentAnforderungPerEmail()
        Me.AssistentAuswahlAnforderungsMethode1 = New AssistentAuswahlAnforderungsMethode()
        Me.AssistentErgebnisOfflineAktivierung1 = New AssistentErgebnisOfflineAktivierung()
        Me.AssistentOfflineAktivierung1 = New AssistentOfflineAktivierung()
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1 = New AssistentWarteAufErgebnisDerOnlineAktivitaeten()
        Me.AssistentStart1 = New AssistentStart()
        Me.AssistentEingabeSeriennummer1 = New AssistentEingabeSeriennummer()
        Me.AssistentErgebnisOnlineAktivierung1 = New AssistentErgebnisOnlineAktivierung()
        Me.AssistentAnforderungErfolgreich1 = New AssistentAnforderungErfolgreich()
        Me.AssistentLizenzGueltig1 = New AssistentLizenzGueltig()
        Me.AssistentLizenzUngueltig1 = New AssistentLizenzUngueltig()
        Me.AssistentVerbindenErgebnisDerOnlineAktivität1 = New AssistentVerbindenErgebnisDerOnlineAktivität()
        Me.labAssemblyVersion = New System.Windows.Forms.Label()
        Me.grpProduktinformation.SuspendLayout()
        Me.grpHinweise.SuspendLayout()
        Me.grpOptionen.SuspendLayout()
        Me.SuspendLayout()
        '
        'buWeiter
        '
        Me.buWeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buWeiter.CausesValidation = False
        Me.buWeiter.Location = New System.Drawing.Point(822, 240)
        Me.buWeiter.Name = "buWeiter"
        Me.buWeiter.Size = New System.Drawing.Size(100, 23)
        Me.buWeiter.TabIndex = 8
        Me.buWeiter.Text = "Weiter"
        Me.buWeiter.UseVisualStyleBackColor = True
        '
        'buZurueck
        '
        Me.buZurueck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buZurueck.CausesValidation = False
        Me.buZurueck.Location = New System.Drawing.Point(716, 240)
        Me.buZurueck.Name = "buZurueck"
        Me.buZurueck.Size = New System.Drawing.Size(100, 23)
        Me.buZurueck.TabIndex = 9
        Me.buZurueck.Text = "Zurück"
        Me.buZurueck.UseVisualStyleBackColor = True
        '
        'grpProduktinformation
        '
        Me.grpProduktinformation.Controls.Add(Me.tbProduktfirma)
        Me.grpProduktinformation.Controls.Add(Me.labProduktfirma)
        Me.grpProduktinformation.Controls.Add(Me.tbProduktversion)
        Me.grpProduktinformation.Controls.Add(Me.tbProduktname)
        Me.grpProduktinformation.Controls.Add(Me.labProduktversion)
        Me.grpProduktinformation.Controls.Add(Me.labProduktname)
        Me.grpProduktinformation.Location = New System.Drawing.Point(16, 16)
        Me.grpProduktinformation.Name = "grpProduktinformation"
        Me.grpProduktinformation.Size = New System.Drawing.Size(450, 100)
        Me.grpProduktinformation.TabIndex = 21
        Me.grpProduktinformation.TabStop = False
        Me.grpProduktinformation.Text = "Lizenz"
        '
        'tbProduktfirma
        '
        Me.tbProduktfirma.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProduktfirma.Location = New System.Drawing.Point(160, 20)
        Me.tbProduktfirma.Name = "tbProduktfirma"
        Me.tbProduktfirma.ReadOnly = True
        Me.tbProduktfirma.Size = New System.Drawing.Size(280, 20)
        Me.tbProduktfirma.TabIndex = 7
        '
        'labProduktfirma
        '
        Me.labProduktfirma.Location = New System.Drawing.Point(12, 20)
        Me.labProduktfirma.Margin = New System.Windows.Forms.Padding(8)
        Me.labProduktfirma.Name = "labProduktfirma"
        Me.labProduktfirma.Size = New System.Drawing.Size(140, 20)
        Me.labProduktfirma.TabIndex = 6
        Me.labProduktfirma.Text = "labProduktfirma"
        Me.labProduktfirma.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbProduktversion
        '
        Me.tbProduktversion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProduktversion.Location = New System.Drawing.Point(161, 72)
        Me.tbProduktversion.Name = "tbProduktversion"
        Me.tbProduktversion.ReadOnly = True
        Me.tbProduktversion.Size = New System.Drawing.Size(279, 20)
        Me.tbProduktversion.TabIndex = 5
        '
        'tbProduktname
        '
        Me.tbProduktname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProduktname.Location = New System.Drawing.Point(161, 46)
        Me.tbProduktname.Name = "tbProduktname"
        Me.tbProduktname.ReadOnly = True
        Me.tbProduktname.Size = New System.Drawing.Size(279, 20)
        Me.tbProduktname.TabIndex = 4
        '
        'labProduktversion
        '
        Me.labProduktversion.Location = New System.Drawing.Point(12, 72)
        Me.labProduktversion.Name = "labProduktversion"
        Me.labProduktversion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labProduktversion.Size = New System.Drawing.Size(140, 20)
        Me.labProduktversion.TabIndex = 2
        Me.labProduktversion.Text = "labProduktversion"
        Me.labProduktversion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labProduktname
        '
        Me.labProduktname.Location = New System.Drawing.Point(12, 46)
        Me.labProduktname.Name = "labProduktname"
        Me.labProduktname.Size = New System.Drawing.Size(140, 20)
        Me.labProduktname.TabIndex = 1
        Me.labProduktname.Text = "labProduktname"
        Me.labProduktname.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpHinweise
        '
        Me.grpHinweise.Controls.Add(Me.tbRestlicheTageBisEndeTest)
        Me.grpHinweise.Controls.Add(Me.labRestlicheTageBisEndeTest)
        Me.grpHinweise.Controls.Add(Me.labHinweise)
        Me.grpHinweise.Location = New System.Drawing.Point(16, 128)
        Me.grpHinweise.Margin = New System.Windows.Forms.Padding(8)
        Me.grpHinweise.Name = "grpHinweise"
        Me.grpHinweise.Size = New System.Drawing.Size(450, 100)
        Me.grpHinweise.TabIndex = 25
        Me.grpHinweise.TabStop = False
        Me.grpHinweise.Text = "Hinweis"
        '
        'tbRestlicheTageBisEndeTest
        '
        Me.tbRestlicheTageBisEndeTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbRestlicheTageBisEndeTest.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbRestlicheTageBisEndeTest.ForeColor = System.Drawing.Color.Red
        Me.tbRestlicheTageBisEndeTest.Location = New System.Drawing.Point(373, 66)
        Me.tbRestlicheTageBisEndeTest.Name = "tbRestlicheTageBisEndeTest"
        Me.tbRestlicheTageBisEndeTest.ReadOnly = True
        Me.tbRestlicheTageBisEndeTest.Size = New System.Drawing.Size(66, 20)
        Me.tbRestlicheTageBisEndeTest.TabIndex = 12
        Me.tbRestlicheTageBisEndeTest.Text = "0"
        Me.tbRestlicheTageBisEndeTest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labRestlicheTageBisEndeTest
        '
        Me.labRestlicheTageBisEndeTest.ForeColor = System.Drawing.Color.Red
        Me.labRestlicheTageBisEndeTest.Location = New System.Drawing.Point(11, 66)
        Me.labRestlicheTageBisEndeTest.Name = "labRestlicheTageBisEndeTest"
        Me.labRestlicheTageBisEndeTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labRestlicheTageBisEndeTest.Size = New System.Drawing.Size(356, 20)
        Me.labRestlicheTageBisEndeTest.TabIndex = 11
        Me.labRestlicheTageBisEndeTest.Text = "labRestlicheTageBisEndeTest"
        Me.labRestlicheTageBisEndeTest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labHinweise
        '
        Me.labHinweise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labHinweise.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.labHinweise.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labHinweise.Location = New System.Drawing.Point(12, 20)
        Me.labHinweise.Multiline = True
        Me.labHinweise.Name = "labHinweise"
        Me.labHinweise.ReadOnly = True
        Me.labHinweise.Size = New System.Drawing.Size(428, 74)
        Me.labHinweise.TabIndex = 9
        Me.labHinweise.Text = resources.GetString("labHinweise.Text")
        '
        'grpOptionen
        '
        Me.grpOptionen.Controls.Add(Me.AssistentErgebnisOnlineDeaktivierung1)
        Me.grpOptionen.Controls.Add(Me.AssistentAusgabeSeriennummer1)
        Me.grpOptionen.Controls.Add(Me.AssistentProxy1)
        Me.grpOptionen.Controls.Add(Me.AssistentTestzeitraum1)
        Me.grpOptionen.Controls.Add(Me.AssistentOfflineAktivierungPerTelefon1)
        Me.grpOptionen.Controls.Add(Me.AssistentAnforderungPerTelefon1)
        Me.grpOptionen.Controls.Add(Me.AssistentAnforderungPerFax1)
        Me.grpOptionen.Controls.Add(Me.AssistentAnforderungPerEmail1)
        Me.grpOptionen.Controls.Add(Me.AssistentAuswahlAnforderungsMethode1)
        Me.grpOptionen.Controls.Add(Me.AssistentErgebnisOfflineAktivierung1)
        Me.grpOptionen.Controls.Add(Me.AssistentOfflineAktivierung1)
        Me.grpOptionen.Controls.Add(Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1)
        Me.grpOptionen.Controls.Add(Me.AssistentStart1)
        Me.grpOptionen.Controls.Add(Me.AssistentEingabeSeriennummer1)
        Me.grpOptionen.Controls.Add(Me.AssistentErgebnisOnlineAktivierung1)
        Me.grpOptionen.Controls.Add(Me.AssistentAnforderungErfolgreich1)
        Me.grpOptionen.Controls.Add(Me.AssistentLizenzGueltig1)
        Me.grpOptionen.Controls.Add(Me.AssistentLizenzUngueltig1)
        Me.grpOptionen.Controls.Add(Me.AssistentVerbindenErgebnisDerOnlineAktivität1)
        Me.grpOptionen.Location = New System.Drawing.Point(477, 16)
        Me.grpOptionen.Margin = New System.Windows.Forms.Padding(8)
        Me.grpOptionen.Name = "grpOptionen"
        Me.grpOptionen.Size = New System.Drawing.Size(445, 212)
        Me.grpOptionen.TabIndex = 26
        Me.grpOptionen.TabStop = False
        Me.grpOptionen.Text = "Assistent"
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
        Me.AssistentAusgabeSeriennummer1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentAusgabeSeriennummer1.TabIndex = 17
        '
        'AssistentProxy1
        '
        Me.AssistentProxy1.Beschreibung = "Proxy"
        Me.AssistentProxy1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentProxy1.Name = "AssistentProxy1"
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
        Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1.ArtDerOnlineAktivitaet = AssistentWarteAufErgebnisDerOnlineAktivitaeten.enumArtDerOnlineAktivitaet.Unbekannt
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
        'AssistentLizenzUngueltig1
        '
        Me.AssistentLizenzUngueltig1.Beschreibung = "Lizenz ungültig"
        Me.AssistentLizenzUngueltig1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentLizenzUngueltig1.Name = "AssistentLizenzUngueltig1"
        Me.AssistentLizenzUngueltig1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentLizenzUngueltig1.TabIndex = 19
        '
        'AssistentVerbindenErgebnisDerOnlineAktivität1
        '
        Me.AssistentVerbindenErgebnisDerOnlineAktivität1.Beschreibung = "Verbindung"
        Me.AssistentVerbindenErgebnisDerOnlineAktivität1.Location = New System.Drawing.Point(8, 20)
        Me.AssistentVerbindenErgebnisDerOnlineAktivität1.Name = "AssistentVerbindenErgebnisDerOnlineAktivität1"
        Me.AssistentVerbindenErgebnisDerOnlineAktivität1.Size = New System.Drawing.Size(430, 190)
        Me.AssistentVerbindenErgebnisDerOnlineAktivität1.TabIndex = 20
        '
        'labAssemblyVersion
        '
        Me.labAssemblyVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labAssemblyVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.labAssemblyVersion.Location = New System.Drawing.Point(25, 240)
        Me.labAssemblyVersion.Name = "labAssemblyVersion"
        Me.labAssemblyVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labAssemblyVersion.Size = New System.Drawing.Size(431, 20)
        Me.labAssemblyVersion.TabIndex = 8
        Me.labAssemblyVersion.Text = "labAssemblyVersion"
        Me.labAssemblyVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAktivierungsAssistent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(930, 269)
        Me.Controls.Add(Me.labAssemblyVersion)
        Me.Controls.Add(Me.grpOptionen)
        Me.Controls.Add(Me.grpHinweise)
        Me.Controls.Add(Me.grpProduktinformation)
        Me.Controls.Add(Me.buZurueck)
        Me.Controls.Add(Me.buWeiter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmAktivierungsAssistent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmAktivierungsAssistent"
        Me.grpProduktinformation.ResumeLayout(False)
        Me.grpProduktinformation.PerformLayout()
        Me.grpHinweise.ResumeLayout(False)
        Me.grpHinweise.PerformLayout()
        Me.grpOptionen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
