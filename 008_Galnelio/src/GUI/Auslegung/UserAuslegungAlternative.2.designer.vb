Namespace GUI.Auslegung
Partial Class UserAuslegungAlternative
    Inherits UserAuslegung


    Private Sub PostInitializeComponent()

        Me.butAuslegungUebernehmen = New Galnelio.Controls.ButtonLanguage()
        Me.butNext = New Galnelio.Controls.ButtonLanguage()
        Me.butLast = New Galnelio.Controls.ButtonLanguage()
        Me.grpAuslegungErgebnis.Controls.Add(Me.butAuslegungUebernehmen)
        Me.grpAuslegungErgebnis.Controls.Add(Me.butLast)
        Me.grpAuslegungErgebnis.Controls.Add(Me.butNext)
        '
        Me.butAuslegungUebernehmen.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.butAuslegungUebernehmen.UseVisualStyleBackColor = True
        Me.butAuslegungUebernehmen.Name = ""
        Me.butAuslegungUebernehmen.Size = New System.Drawing.Size(120, 23)
        Me.butAuslegungUebernehmen.Location = New System.Drawing.Point(Me.Size.Width - Me.butAuslegungUebernehmen.Width - 20, Me.Size.Height - Me.butAuslegungUebernehmen.Height - 20)
        Me.butAuslegungUebernehmen.TabIndex = 33
        Me.butAuslegungUebernehmen.Text = ""
        Me.butAuslegungUebernehmen.UseVisualStyleBackColor = False
        '
        Me.butNext.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.butNext.Name = ""
        Me.butNext.Size = New System.Drawing.Size(120, 23)
        Me.butNext.Location = New System.Drawing.Point(Me.butAuslegungUebernehmen.Location.X - Me.butNext.Width + 1, Me.butAuslegungUebernehmen.Location.Y)
        Me.butNext.TabIndex = 17
        Me.butNext.Text = ""
        '
        Me.butLast.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.butLast.Size = New System.Drawing.Size(120, 23)
        Me.butLast.Location = New System.Drawing.Point(Me.butNext.Location.X - Me.butLast.Width + 1, Me.butAuslegungUebernehmen.Location.Y)
        Me.butLast.TabIndex = 34
        Me.butLast.Text = ""
        Me.butLast.UseVisualStyleBackColor = False
        '

    End Sub


    ''' <summary>
    ''' Initialisiere Listboxfarben
    ''' </summary>
    Private Sub initLVFarben()

    End Sub


End Class
End Namespace
