Partial Public Class UserVerbrauch

    ''' <summary>
    ''' Die Seite hat im Build keinen Designer-Teil, der ihre Steuerelemente anlegt (InitializeComponent in
    ''' UserVerbrauch.Designer legt die einer anderen Fassung an, und nichts ruft es): die
    ''' Steuerelemente, die ihr Laden und Speichern (setAktiv/setDeaktiv) liest und setzt, der
    ''' Jahresverbrauch, "Akku beachten" und die Fläche des Lastgangdiagramms mit dem Diagramm und
    ''' seiner Überschrift, entstehen hier, dazu die Lastgangvorlage eines Jahres (UserVerbrauch.3).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.tbGesamtverbauchJahr = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tbGesamtverbauchJahr", .Location = New System.Drawing.Point(20, 20)}
        Me.cbAkkuBeachten = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbAkkuBeachten", .Location = New System.Drawing.Point(20, 60)}
        Me.panDiagrammLastgang = New Galnelio.Controls.Panel() With {.Name = "panDiagrammLastgang", .Location = New System.Drawing.Point(20, 100), .Size = New System.Drawing.Size(700, 350)}
        Me.LabelUeberschrift = New Galnelio.Controls.Label() With {.Name = "LabelUeberschrift", .Dock = System.Windows.Forms.DockStyle.Top}
        Me.panDiagrammLastgang.Controls.Add(Me.LabelUeberschrift)
        ' the template of a load curve for the year chosen beside it (btnHelp_Vorlage_Lastgang_Click,
        ' which has templates for 2013 to 2017)
        Me.uctrlVerbrauch_Jahr = New Galnelio.Controls.NumericUpDown() With {.Name = "uctrlVerbrauch_Jahr", .Minimum = 2013, .Maximum = 2017, .Value = 2017, .Location = New System.Drawing.Point(300, 20)}
        Me.btnHelp_Vorlage_Lastgang = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnHelp_Vorlage_Lastgang", .Location = New System.Drawing.Point(430, 20)}
        AddHandler Me.btnHelp_Vorlage_Lastgang.Click, AddressOf btnHelp_Vorlage_Lastgang_Click
        ' a change of the yearly consumption asks whether the results are reset (UserVerbrauch.4,
        ' tbGesamtverbauchJahr_LostFocus) ...
        AddHandler Me.tbGesamtverbauchJahr.LostFocus, AddressOf tbGesamtverbauchJahr_LostFocus
        ' ... and a measured load curve is imported through the search button, its file shown beside
        ' it and the curve marked as used (buDurchsuchenImport_Click)
        Me.tbImportLastprofil = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tbImportLastprofil", .Location = New System.Drawing.Point(20, 460)}
        Me.buDurchsuchenImport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buDurchsuchenImport", .Location = New System.Drawing.Point(300, 460)}
        Me.cbLastgang = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbLastgang", .Location = New System.Drawing.Point(430, 460)}
        Me.cbLastgangVerwenden = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbLastgangVerwenden", .Location = New System.Drawing.Point(430, 60)}
        AddHandler Me.buDurchsuchenImport.Click, AddressOf buDurchsuchenImport_Click
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbImportLastprofil, Me.buDurchsuchenImport, Me.cbLastgang, Me.cbLastgangVerwenden})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbGesamtverbauchJahr, Me.cbAkkuBeachten, Me.uctrlVerbrauch_Jahr, Me.btnHelp_Vorlage_Lastgang, Me.panDiagrammLastgang})
        ' the kind of load curve (typical, measured ...), the standard profile of a typical one and the
        ' year of its data (getSelectedLastgang), with their captions (UserVerbrauch.2/.3 fill them,
        ' UserVerbrauch.4/.5 react to a choice)
        Me.labLastgangTyp = New Galnelio.Controls.LabelLanguage() With {.Name = "labLastgangTyp", .Text = "Lastgang:", .Location = New System.Drawing.Point(20, 498), .Size = New System.Drawing.Size(120, 23)}
        Me.comboLastgangTyp = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboLastgangTyp", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New System.Drawing.Point(145, 495), .Size = New System.Drawing.Size(150, 23)}
        Me.labLastprofile = New Galnelio.Controls.LabelLanguage() With {.Name = "labLastprofile", .Text = "Lastprofil:", .Location = New System.Drawing.Point(310, 498), .Size = New System.Drawing.Size(120, 23)}
        Me.comboLastprofile = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboLastprofile", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New System.Drawing.Point(435, 495), .Size = New System.Drawing.Size(150, 23)}
        Me.labLastgangJahr = New Galnelio.Controls.LabelLanguage() With {.Name = "labLastgangJahr", .Text = "Jahr:", .Location = New System.Drawing.Point(600, 498), .Size = New System.Drawing.Size(50, 23)}
        Me.comboLastgangJahr = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboLastgangJahr", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New System.Drawing.Point(655, 495), .Size = New System.Drawing.Size(65, 23)}
        AddHandler Me.comboLastgangTyp.SelectedIndexChanged, AddressOf comboLastgangTyp_SelectedIndexChanged
        AddHandler Me.comboLastprofile.SelectedIndexChanged, AddressOf comboLastprofile_SelectedIndexChanged
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labLastgangTyp, Me.comboLastgangTyp, Me.labLastprofile, Me.comboLastprofile, Me.labLastgangJahr, Me.comboLastgangJahr})
        ' the consumption chart in the chart area, under its heading (initalizeUltraChart)
        initalizeUltraChart()
    End Sub

    ''' <summary>Die Überschrift über dem Verbrauchsdiagramm (initalizeUltraChart).</summary>
    Friend WithEvents LabelUeberschrift As Galnelio.Controls.Label

    ''' <summary>
    ''' Die Steuerelemente, die UserVerbrauch.4 liest und setzt und kein Designer-Teil deklariert: ob
    ''' der importierte Lastgang verwendet wird (zweimal), und die, deren Sichtbarkeit
    ''' setVisibilityLastgangUndAkku schaltet (das nichts aufruft; sie bleiben ungesetzt).
    ''' </summary>
    Friend WithEvents cbLastgang As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbLastgangVerwenden As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents Label6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents rbNoAkku As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbWithAkku As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents cbScaleMax As Galnelio.Controls.CheckBoxLanguage

    ''' <summary>
    ''' Die Steuerelemente der Lastgangtypen-Umschaltung (UserVerbrauch.5), die kein Designer-Teil anlegt:
    ''' die Fläche des Summenlastgangs, das Raster der Lastgangwerte, der Wert des Eigenverbrauchs und
    ''' die Knöpfe zum Hinzufügen und Entfernen eines Lastgangs. Nichts zeigt die Umschaltung (ihr
    ''' Handler ist nicht verdrahtet); sie entstehen leer, ohne Platz auf der Seite.
    ''' </summary>
    Friend WithEvents pnlSummenlastgang As New Galnelio.Controls.Panel()
    Friend WithEvents tlpLP_GridProfile As New System.Windows.Forms.TableLayoutPanel()
    Friend WithEvents txtEigenverbrauch As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents btnHinzufuegen As New Galnelio.Controls.ButtonLanguage()
    Friend WithEvents btnEntfernen As New Galnelio.Controls.ButtonLanguage()

End Class
