Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherAlternativen
    Inherits UserPVSpeicherErgebnis

    ' Diese Steuerelemente erzeugt kein Designer-Teil: sie werden hier angelegt, die deklarierten
    ' untereinander angeordnet, die nur vom Code gelesenen unsichtbar.
    Friend WithEvents ListView2 As Galnelio.Controls.ListView
    Friend WithEvents liv_Results_WithBat As Galnelio.Controls.ListView

    Public Sub New()
        InitializeSteuerelemente()
    End Sub

    Private Sub InitializeSteuerelemente()
        Me.lvListe = New Galnelio.Controls.ListView() With {.Name = "lvListe", .Location = New System.Drawing.Point(8, 8), .Size = New System.Drawing.Size(850, 160), .View = System.Windows.Forms.View.Details, .FullRowSelect = True}
        Me.butDetailsAnzeigen = New Galnelio.Controls.ButtonLanguage() With {.Name = "butDetailsAnzeigen", .Location = New System.Drawing.Point(8, 36)}
        Me.butAuslegungUebernehmen = New Galnelio.Controls.ButtonLanguage() With {.Name = "butAuslegungUebernehmen", .Location = New System.Drawing.Point(8, 64)}
        Me.butLast = New Galnelio.Controls.ButtonLanguage() With {.Name = "butLast", .Location = New System.Drawing.Point(8, 92)}
        Me.butNext = New Galnelio.Controls.ButtonLanguage() With {.Name = "butNext", .Location = New System.Drawing.Point(8, 120)}
        Me.butUebersichtAnzeigen = New Galnelio.Controls.ButtonLanguage() With {.Name = "butUebersichtAnzeigen", .Location = New System.Drawing.Point(8, 148)}
        Me.grpUebersicht = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpUebersicht", .Location = New System.Drawing.Point(8, 176)}
        Me.ListView2 = New Galnelio.Controls.ListView() With {.Name = "ListView2", .Visible = False}
        ' Die Ergebnisliste mit Speicher (erstelleLvListe) ist die Liste der Seite (ihre Spalten: initListView).
        Me.liv_Results_WithBat = Me.lvListe
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.lvListe, Me.butDetailsAnzeigen, Me.butAuslegungUebernehmen, Me.butLast, Me.butNext, Me.butUebersichtAnzeigen, Me.grpUebersicht, Me.ListView2, Me.liv_Results_WithBat}
            Me.Controls.Add(ctrl)
        Next
        ' Die Liste liegt über der Anordnung des Designers der Ergebnisseite; unter ihr der Knopf, der die doppelt geklickte
        ' Zeile übernimmt.
        Me.lvListe.BringToFront()
        Me.butAuslegungUebernehmen.Location = New System.Drawing.Point(8, 176)
        Me.butAuslegungUebernehmen.BringToFront()
        AddHandler Me.lvListe.DoubleClick, AddressOf Me.lvListe_DoubleClick
        AddHandler Me.butAuslegungUebernehmen.Click, AddressOf Me.butAuslegungUebernehmen_Click
    End Sub

End Class

End Namespace
