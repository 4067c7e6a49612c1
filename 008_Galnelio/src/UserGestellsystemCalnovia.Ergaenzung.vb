Partial Class UserGestellsystemCalnovia

    ''' <summary>
    ''' Die Seite hat keinen Designer-Code, der ihre Steuerelemente erzeugt und anordnet. Die Auswahl
    ''' des Calnovia-Systems steht in ihren Teilen unter drei Namen (comboGestellsystemTyp im
    ''' Designer, cBox_Gestellsystem beim Füllen, cmbGestellsystem beim Erzeugen des Gestells):
    ''' alle drei sind eine Auswahlliste, die oben auf der Seite steht (wie bei Fenrimex).
    ''' </summary>
    Public Sub New()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.cBox_Gestellsystem = Me.comboGestellsystemTyp
        Me.cmbGestellsystem = Me.comboGestellsystemTyp
        ' Ebenso die Hakenauswahl: gefüllt und gewählt als cBox_GestellDachhaken, gelesen als cmbDachbefestigung.
        Me.cmbDachbefestigung = Me.cBox_GestellDachhaken

        Me.labGestellsystemTyp.Location = New System.Drawing.Point(0, 3)
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemTyp.Text = "Gestellsystem:"
        Me.labGestellsystemTyp.TextKey = "Gestellsystem:"
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(0, 29)
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.Controls.Add(Me.labGestellsystemTyp)
        Me.Controls.Add(Me.comboGestellsystemTyp)
        Me.Size = New System.Drawing.Size(653, 365)
    End Sub

    ''' <summary>Die Auswahl auf der Seite hat sich geändert (comboDachhaken_SelectedIndexChanged meldet es).</summary>
    Public Event UserControlChanged(ByVal p_Sender As Object)

    Protected Sub OnUserControlChanged(ByVal p_Sender As Object)
        RaiseEvent UserControlChanged(p_Sender)
    End Sub

    ''' <summary>
    ''' Übernimmt das Modul des Fensters (comboDachhaken_SelectedIndexChanged: "Modultyp auslesen"):
    ''' die Modulklemmen richten sich nach seinem Rahmen (initKlemmen).
    ''' </summary>
    Private Sub setModul(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        Me.initKlemmen(p_PVModul)
    End Sub

End Class
