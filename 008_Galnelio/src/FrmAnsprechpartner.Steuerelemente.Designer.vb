''' <summary>
''' Designer-Teil der Ansprechpartnermaske: die Listen und Schaltflächen, die FrmAnsprechpartner.vb
''' deklariert und der Code liest, sind die, die InitializeComponent unter den Namen des Designers
''' anlegt (Übersicht, Import/Export, Kopieren; Speichern, Rückgängig, Bearbeiten, Löschen, Import,
''' Export); die übrigen Felder und Schaltflächen legt sonst niemand an.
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
        Me.buCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopy"}
        Me.buUebernehmeAnsprechpartner = New Galnelio.Controls.ButtonLanguage() With {.Name = "buUebernehmeAnsprechpartner"}
        Me.buNew2Close = New Galnelio.Controls.ButtonLanguage() With {.Name = "buNew2Close"}
        Me.labNachName = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labNachName"}
        Me.labVorName = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labVorName"}
        Me.labPhone = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labPhone"}
        Me.labMobile = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labMobile"}
        Me.labEmail = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labEmail"}

        Dim leiste As New System.Windows.Forms.FlowLayoutPanel() With {.Dock = System.Windows.Forms.DockStyle.Bottom, .AutoSize = True}
        leiste.Controls.AddRange(New System.Windows.Forms.Control() {Me.buCopy, Me.buUebernehmeAnsprechpartner})
        Me.pOverview.Controls.Add(leiste)
        Dim felder As New System.Windows.Forms.FlowLayoutPanel() With {.Dock = System.Windows.Forms.DockStyle.Right, .AutoSize = True, .FlowDirection = System.Windows.Forms.FlowDirection.TopDown}
        felder.Controls.AddRange(New System.Windows.Forms.Control() {Me.labNachName, Me.labVorName, Me.labPhone, Me.labMobile, Me.labEmail, Me.tbFirma, Me.tbAbteilung, Me.tbPosition, Me.tbBezeichnung, Me.buNew2Close})
        Me.pEdit.Controls.Add(felder)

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
