''' <summary>
''' Designer-Teil der Kundendatenmaske: die Felder, die schreibeWerte/leseWerte und der Export lesen
''' und setzen, schlicht als Spalte aus Name und Feld im Bearbeitungsbereich angelegt.
''' </summary>
Partial Public Class FrmKundendaten

    Friend WithEvents tbFirma As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbNamePerson As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbNachname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbVorname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents TextBoxStrasseHausnummer As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbOrtFirma As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents TextBoxLaenderKurzel As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbTelefon1 As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbTelefon2 As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbIban As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbBic As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbKundennummer As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents lvKunden As New Galnelio.Controls.ListView()

    ''' <summary>
    ''' Legt die Felder nach InitializeComponent im Bearbeitungsbereich (pEdit) ab.
    ''' </summary>
    Private Sub initSteuerelemente()
        ' Die Listen und Schaltflächen, die FrmKundendaten.vb und FrmKundendaten.2.Designer.vb
        ' deklarieren, legt sonst niemand an (der Konstruktor liest sie): jede Liste füllt ihre
        ' Seite, die Schaltflächen stehen unten auf ihrer Seite und rufen ihre Handler.
        Me.lvListeOverview = New Galnelio.Controls.ListView() With {.Name = "lvListeOverview", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.lvListeImportExport = New Galnelio.Controls.ListView() With {.Name = "lvListeImportExport", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.lvListeCopy = New Galnelio.Controls.ListView() With {.Name = "lvListeCopy", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.buEdit = New Galnelio.Controls.ButtonLanguage() With {.Name = "buEdit"}
        Me.buUebernehmeKundendaten = New Galnelio.Controls.ButtonLanguage() With {.Name = "buUebernehmeKundendaten"}
        Me.buLoeschen = New Galnelio.Controls.ButtonLanguage() With {.Name = "buLoeschen"}
        Me.buCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopy"}
        Me.buSave = New Galnelio.Controls.ButtonLanguage() With {.Name = "buSave"}
        Me.buReset = New Galnelio.Controls.ButtonLanguage() With {.Name = "buReset"}
        Me.buNew2Close = New Galnelio.Controls.ButtonLanguage() With {.Name = "buNew2Close"}
        Me.buImport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buImport"}
        Me.buExport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buExport"}
        Me.labKundenNr = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labKundenNr", .Visible = False}
        Me.labAnrede = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labAnrede", .Visible = False}
        Me.labTitel = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labTitel", .Visible = False}
        Dim seiten As System.Windows.Forms.Control() = {Me.pOverview, Me.pEdit, Me.pImportExport, Me.pCopy}
        Dim listen As System.Windows.Forms.Control() = {Me.lvListeOverview, Nothing, Me.lvListeImportExport, Me.lvListeCopy}
        Dim knoepfe As System.Windows.Forms.Control()() = {
            New System.Windows.Forms.Control() {Me.buEdit, Me.buUebernehmeKundendaten, Me.buLoeschen, Me.buCopy},
            New System.Windows.Forms.Control() {Me.buSave, Me.buReset, Me.buNew2Close, Me.labKundenNr, Me.labAnrede, Me.labTitel},
            New System.Windows.Forms.Control() {Me.buImport, Me.buExport},
            New System.Windows.Forms.Control() {}}
        For i As Integer = 0 To seiten.Length - 1
            If listen(i) IsNot Nothing Then seiten(i).Controls.Add(listen(i))
            Dim leiste As New System.Windows.Forms.FlowLayoutPanel() With {.Dock = System.Windows.Forms.DockStyle.Bottom, .AutoSize = True}
            leiste.Controls.AddRange(knoepfe(i))
            seiten(i).Controls.Add(leiste)
        Next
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

        Dim felder As System.Windows.Forms.Control() = {tbFirma, tbNamePerson, tbNachname, tbVorname, TextBoxStrasseHausnummer, tbOrtFirma,
            TextBoxLaenderKurzel, mbTelefon1, mbTelefon2, mbIban, mbBic, mbKundennummer, lvKunden}
        Dim namen As String() = {"tbFirma", "tbNamePerson", "tbNachname", "tbVorname", "TextBoxStrasseHausnummer", "tbOrtFirma",
            "TextBoxLaenderKurzel", "mbTelefon1", "mbTelefon2", "mbIban", "mbBic", "mbKundennummer", "lvKunden"}
        Dim flow As New System.Windows.Forms.FlowLayoutPanel()
        flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow.WrapContents = False
        flow.AutoScroll = True
        flow.Dock = System.Windows.Forms.DockStyle.Fill
        For i As Integer = 0 To felder.Length - 1
            felder(i).Name = namen(i)
            flow.Controls.Add(felder(i))
        Next
        Me.pEdit.Controls.Add(flow)
    End Sub

End Class
