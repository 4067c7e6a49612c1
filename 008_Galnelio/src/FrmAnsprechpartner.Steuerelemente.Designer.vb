''' <summary>
''' Designer-Teil der Ansprechpartnermaske: die Listen und Schaltflächen, die FrmAnsprechpartner.vb
''' deklariert und der Code liest, sind die, die InitializeComponent unter den Namen des Designers
''' anlegt (Übersicht, Import/Export, Kopieren; Speichern, Rückgängig, Bearbeiten, Löschen, Import,
''' Export; die fünf Felder der Seite Bearbeiten; Abbrechen); was der Designer nicht hat, wird angelegt.
''' </summary>
Partial Public Class FrmAnsprechpartner

    ''' <summary>
    ''' Nach InitializeComponent: die Namen des Codes zeigen auf die Steuerelemente des Designers,
    ''' die fehlenden werden angelegt und auf ihre Seite gelegt, die Schaltflächen ohne Handles
    ''' rufen ihre Handler.
    ''' </summary>
    Private Sub initSteuerelemente()
        Me.lvListeOverview = Me.lsvAnsprechpartner
        Me.lvListeImportExport = Me.lsvImportExport
        Me.lvListeCopy = Me.lsvCopy
        Me.buSave = Me.BtnEditSave
        Me.buReset = Me.BtnEditUndo
        Me.buEdit = Me.BtnAnsprechpartnerEdit
        Me.buDelete = Me.BtnAnsprechpartnerDel
        Me.buImport = Me.BtnImport
        Me.buExport = Me.BtnExport
        ' Die Felder der Maske sind die fünf des Designers auf der Seite Bearbeiten, von oben nach unten in der
        ' Reihenfolge des Ansprechpartner-Konstruktors (Nachname, Vorname, Telefon, Mobil, E-Mail; das letzte
        ' Feld ist das lange); getBenutzerAnsprechpartnerVonGUI reicht Telefon, Mobil und E-Mail als tbFirma,
        ' tbAbteilung, tbPosition weiter: dieselben Felder. Der Designer lässt ihre Beschriftungen leer.
        Me.labNachName = Me.txtAnsprechpartner
        Me.labVorName = Me.txtFahrtkosten
        Me.labPhone = Me.txtFahrtkostenCredit
        Me.labMobile = Me.txtFAX
        Me.labEmail = Me.txtTelefon
        Me.tbFirma = Me.labPhone
        Me.tbAbteilung = Me.labMobile
        Me.tbPosition = Me.labEmail
        Me.labNachName.Description = "Nachname:"
        Me.labVorName.Description = "Vorname:"
        Me.labPhone.Description = "Telefon:"
        Me.labMobile.Description = "Mobil:"
        Me.labEmail.Description = "E-Mail:"
        ' Schließen ohne Speichern ist Abbrechen der Seite Bearbeiten.
        Me.buNew2Close = Me.BtnEditCancel
        ' Übernehmen hat der Designer nicht: es steht im freien Platz der Knopfreihe der Übersicht; Kopieren
        ' mit der Kopierliste des Designers auf der Seite Kopieren.
        Me.buUebernehmeAnsprechpartner = New Galnelio.Controls.ButtonLanguage() With {.Name = "buUebernehmeAnsprechpartner", .Location = New System.Drawing.Point(462, 280), .Size = New System.Drawing.Size(80, 23)}
        Me.buCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopy", .Location = New System.Drawing.Point(20, 280), .Size = New System.Drawing.Size(105, 23)}
        Me.pOverview.Controls.Add(Me.buUebernehmeAnsprechpartner)
        Me.pCopy.Controls.AddRange(New System.Windows.Forms.Control() {Me.lsvCopy, Me.buCopy})

        AddHandler Me.buEdit.Click, AddressOf Me.buEdit_Click
        AddHandler Me.buDelete.Click, AddressOf Me.buDelete_Click
        AddHandler Me.buImport.Click, AddressOf Me.buImport_Click
        AddHandler Me.buExport.Click, AddressOf Me.buExport_Click
        AddHandler Me.buUebernehmeAnsprechpartner.Click, AddressOf Me.buUebernehmeAnsprechpartner_Click
        AddHandler Me.lvListeImportExport.SelectedIndexChanged, AddressOf Me.lvListeImportExport_SelectedIndexChanged
        AddHandler Me.lvListeCopy.SelectedIndexChanged, AddressOf Me.lvListeCopy_SelectedIndexChanged
        ' Wie im Kunden-Editor (FrmKundendaten.5, p_Overview): außerhalb der Übersicht ist Speichern zu sehen und eingeschaltet,
        ' auf der Übersicht aus (der Konstruktor blendet es aus; p_Overview dieser Fassung schaltet nur buNew2Close).
        AddHandler Me.pOverview.VisibleChanged, Sub(sender As Object, e As System.EventArgs)
                                                    Me.buSave.Visible = Not Me.pOverview.Visible
                                                    Me.buSave.Enabled = Not Me.pOverview.Visible
                                                End Sub
    End Sub

End Class
