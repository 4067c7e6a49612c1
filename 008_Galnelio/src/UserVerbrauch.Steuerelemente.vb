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
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbGesamtverbauchJahr, Me.cbAkkuBeachten, Me.uctrlVerbrauch_Jahr, Me.btnHelp_Vorlage_Lastgang, Me.panDiagrammLastgang})
        ' the consumption chart in the chart area, under its heading (initalizeUltraChart)
        initalizeUltraChart()
    End Sub

    ''' <summary>Die Überschrift über dem Verbrauchsdiagramm (initalizeUltraChart).</summary>
    Friend WithEvents LabelUeberschrift As Galnelio.Controls.Label

End Class
