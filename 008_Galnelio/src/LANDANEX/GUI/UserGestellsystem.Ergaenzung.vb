Namespace LANDANEX.GUI

    ' Members the hook handler of UserGestellsystem.4 calls and that no file declares; written from
    ' that handler: the fastener pictures lie on one place, and one of them is raised per hook.
    Partial Public Class UserGestellsystem

        ''' <summary>
        ''' Die Seite hat keinen Designer-Code, der ihre Steuerelemente anordnet (UserGestellsystem.2.Designer
        ''' deklariert sie nur): untereinander stehen die Liste der Gestellsystemtypen, die der Befestigungsmittel
        ''' (Haken), die Optionen kurzer Modul- und Grundträger und, im Feld der Aufständerung, der
        ''' Aufständerungswinkel mit seiner Einheit. Die Bilder von Gestell und Befestiger, die die Handler
        ''' nach vorn holen, entstehen mit dem Objekt; ihre Bilder sind nicht da, sie stehen nicht auf der Seite.
        ''' </summary>
        Public Sub New()
            Me.labGestellsystemTyp.Text = "Gestellsystem:"
            Me.labGestellsystemTyp.TextKey = "Gestellsystem:"
            Me.labGestellsystemTyp.SetBounds(0, 3, 316, 23)
            Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboGestellsystemTyp.SetBounds(0, 29, 316, 23)
            Me.labBefestigungsmittel.Text = "Befestigungsmittel:"
            Me.labBefestigungsmittel.TextKey = "Befestigungsmittel:"
            Me.labBefestigungsmittel.SetBounds(0, 58, 316, 23)
            Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboDachhaken.SetBounds(0, 84, 316, 23)
            Me.cbModulTragerkurzVerwenden.Text = "Modulträger kurz verwenden"
            Me.cbModulTragerkurzVerwenden.SetBounds(0, 113, 316, 23)
            Me.cbGrundTragerkurzVerwenden.Text = "Grundträger kurz verwenden"
            Me.cbGrundTragerkurzVerwenden.SetBounds(0, 139, 316, 23)
            Me.pnlAufstaenderung.SetBounds(0, 168, 316, 29)
            Me.comboAustaenderungsWinkel_Grad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboAustaenderungsWinkel_Grad.SetBounds(0, 3, 100, 23)
            Me.labEinheitAufstaenderungswinkel_Grad.Text = "°"
            Me.labEinheitAufstaenderungswinkel_Grad.SetBounds(106, 3, 30, 23)
            Me.pnlAufstaenderung.Controls.Add(Me.comboAustaenderungsWinkel_Grad)
            Me.pnlAufstaenderung.Controls.Add(Me.labEinheitAufstaenderungswinkel_Grad)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labGestellsystemTyp, Me.comboGestellsystemTyp, Me.labBefestigungsmittel, Me.comboDachhaken, Me.cbModulTragerkurzVerwenden, Me.cbGrundTragerkurzVerwenden, Me.pnlAufstaenderung})
            Me.Size = New System.Drawing.Size(681, 360)
        End Sub

        Private Function Befestigerbilder() As Galnelio.Controls.PictureBox()
            Return New Galnelio.Controls.PictureBox() {picBefestigerTR1005, picBefestigerMR0200, picBefestigerKMDS6X25, picBefestigerMR0130b}
        End Function

        ' Every fastener picture takes the place and size of the flat-roof fastener picture, the
        ' default the handler raises first.
        Private Sub ResetGestellteileGroße()
            For Each bild As Galnelio.Controls.PictureBox In Befestigerbilder()
                bild.Bounds = picBefestigerFlachdach.Bounds
            Next
        End Sub

        ' The fastener pictures are enabled while a hook is chosen.
        Private Sub SetEnabledGestellteile()
            For Each bild As Galnelio.Controls.PictureBox In Befestigerbilder()
                bild.Enabled = comboDachhaken.SelectedItem IsNot Nothing
            Next
        End Sub

    End Class

End Namespace
