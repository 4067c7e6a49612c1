Partial Public Class UserVerbrauch

    ''' <summary>
    ''' Die Seite hat im Build keinen Designer-Teil (UserVerbrauch.Designer ist nicht im Build): die
    ''' Steuerelemente, die ihr Laden und Speichern (setAktiv/setDeaktiv) liest und setzt, der
    ''' Jahresverbrauch, "Akku beachten" und die Fläche des Lastgangdiagramms mit dem Diagramm und
    ''' seiner Überschrift, entstehen hier.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.tbGesamtverbauchJahr = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tbGesamtverbauchJahr", .Location = New System.Drawing.Point(20, 20)}
        Me.cbAkkuBeachten = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbAkkuBeachten", .Location = New System.Drawing.Point(20, 60)}
        Me.panDiagrammLastgang = New Galnelio.Controls.Panel() With {.Name = "panDiagrammLastgang", .Location = New System.Drawing.Point(20, 100), .Size = New System.Drawing.Size(700, 350)}
        Me.LabelUeberschrift = New Galnelio.Controls.Label() With {.Name = "LabelUeberschrift", .Dock = System.Windows.Forms.DockStyle.Top}
        Me.panDiagrammLastgang.Controls.Add(Me.LabelUeberschrift)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbGesamtverbauchJahr, Me.cbAkkuBeachten, Me.panDiagrammLastgang})
        ' the consumption chart in the chart area, under its heading (initalizeUltraChart)
        initalizeUltraChart()
    End Sub

    ''' <summary>Die Überschrift über dem Verbrauchsdiagramm (initalizeUltraChart).</summary>
    Friend WithEvents LabelUeberschrift As Galnelio.Controls.Label

End Class
