''' <summary>
''' Designer-Teil der Kundendatenmaske: die Felder, Listen und Schaltflächen, die schreibeWerte,
''' getBenutzerKundendaten, die Seiten und der Export lesen und setzen.
''' </summary>
Partial Public Class FrmKundendaten

    Friend WithEvents tbFirma As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbVorname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbIban As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbBic As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    ' Die übrigen Namen, die der Code liest, sind die Felder des Designers (InitializeComponent) mit
    ' derselben Beschriftung: sie werden in initSteuerelemente auf diese gesetzt.
    Friend WithEvents tbNamePerson As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbNachname As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxStrasseHausnummer As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents tbOrtFirma As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents TextBoxLaenderKurzel As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents mbTelefon1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents mbTelefon2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents mbKundennummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lvKunden As Galnelio.Controls.ListView

    ''' <summary>
    ''' Setzt die Namen des Codes nach InitializeComponent auf die Steuerelemente des Designers und legt an, was dieser nicht hat.
    ''' </summary>
    Private Sub initSteuerelemente()
        ' Die Listen und Schaltflächen, die FrmKundendaten.vb und FrmKundendaten.2.Designer.vb
        ' deklarieren, sind die des Designers mit derselben Aufgabe (Übersicht ListView1, Bearbeiten,
        ' Löschen, Kopieren, Neu; Speichern, Abbrechen; Import-Liste, Import, Export); was der Designer
        ' nicht hat, wird angelegt und auf seine Seite gelegt. Die Schaltflächen rufen ihre Handler.
        Me.lvListeOverview = Me.ListView1
        Me.lvListeImportExport = Me.lvImport
        Me.lvKunden = Me.lvImport
        Me.lvListeCopy = New Galnelio.Controls.ListView() With {.Name = "lvListeCopy", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.buEdit = Me.btnBearbeiten
        Me.buUebernehmeKundendaten = New Galnelio.Controls.ButtonLanguage() With {.Name = "buUebernehmeKundendaten", .Location = New System.Drawing.Point(462, 280), .Size = New System.Drawing.Size(80, 23)}
        Me.buLoeschen = Me.btnLoeschen
        Me.buCopy = Me.btnKopieren
        Me.buSave = Me.btnSpeichern
        Me.buReset = Me.btnNeu
        Me.buNew2Close = Me.btnAbbrechen
        Me.buImport = Me.btnImport
        Me.buExport = Me.btnExport
        Me.labKundenNr = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labKundenNr", .Visible = False}
        Me.labAnrede = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labAnrede", .Visible = False}
        Me.labTitel = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labTitel", .Visible = False}
        Me.pCopy.Controls.Add(Me.lvListeCopy)
        Me.pOverview.Controls.Add(Me.buUebernehmeKundendaten)
        Me.pEdit.Controls.AddRange(New System.Windows.Forms.Control() {Me.labKundenNr, Me.labAnrede, Me.labTitel})
        AddHandler Me.buSave.Click, AddressOf Me.buSave_Click
        AddHandler Me.buEdit.Click, AddressOf Me.buEdit_Click
        AddHandler Me.buUebernehmeKundendaten.Click, AddressOf Me.buUebernehmeKundendaten_Click
        AddHandler Me.buLoeschen.Click, AddressOf Me.buLoeschen_Click
        AddHandler Me.buCopy.Click, AddressOf Me.buCopy_Click
        AddHandler Me.buReset.Click, AddressOf Me.buReset_Click
        AddHandler Me.buNew2Close.Click, AddressOf Me.buNew2Close_Click
        AddHandler Me.buImport.Click, AddressOf Me.buImport_Click
        AddHandler Me.buExport.Click, AddressOf Me.buExport_Click
        AddHandler Me.lvListeOverview.SelectedIndexChanged, AddressOf Me.lvListeOverview_SelectedIndexChanged
        AddHandler Me.lvListeOverview.DoubleClick, AddressOf Me.lvListeOverview_DoubleClick
        AddHandler Me.lvListeImportExport.SelectedIndexChanged, AddressOf Me.lvListeImportExport_SelectedIndexChanged
        AddHandler Me.lvListeCopy.SelectedIndexChanged, AddressOf Me.lvListeCopy_SelectedIndexChanged
        ' Die Seiten melden ihr Zeigen und Verbergen an p_Overview ... (Speichern ist nur außerhalb der Übersicht da).
        AddHandler Me.pOverview.VisibleChanged, AddressOf Me.p_Overview
        AddHandler Me.pEdit.VisibleChanged, AddressOf Me.p_Edit
        AddHandler Me.pImportExport.VisibleChanged, AddressOf Me.p_ImportExport
        AddHandler Me.pCopy.VisibleChanged, AddressOf Me.p_Copy

        Me.tbNachname = Me.tbName
        Me.tbNamePerson = Me.tbName
        Me.TextBoxStrasseHausnummer = Me.tbStr
        Me.tbOrtFirma = Me.tbOrt
        Me.TextBoxLaenderKurzel = Me.tbLand
        Me.mbTelefon1 = Me.tbTelefon
        Me.mbTelefon2 = Me.tbMobil
        Me.mbKundennummer = Me.tbBestellNr
        ' Vorname, Firma, IBAN und BIC hat der Designer nicht: sie stehen in den freien Plätzen seines Rasters.
        Dim felder As Galnelio.Controls.TextBoxDescValueUnitLanguage() = {tbVorname, tbFirma, mbIban, mbBic}
        Dim namen As String() = {"tbVorname", "tbFirma", "mbIban", "mbBic"}
        Dim beschriftungen As String() = {"Vorname:", "Firma:", "IBAN:", "BIC:"}
        Dim orte As System.Drawing.Point() = {New System.Drawing.Point(350, 14), New System.Drawing.Point(350, 112), New System.Drawing.Point(350, 178), New System.Drawing.Point(240, 280)}
        For i As Integer = 0 To felder.Length - 1
            felder(i).Name = namen(i)
            felder(i).Description = beschriftungen(i)
            felder(i).DescriptionWidth = 150
            felder(i).ValueWidth = 150
            felder(i).Location = orte(i)
            felder(i).Size = New System.Drawing.Size(300, 23)
            Me.pEdit.Controls.Add(felder(i))
        Next
    End Sub

End Class
