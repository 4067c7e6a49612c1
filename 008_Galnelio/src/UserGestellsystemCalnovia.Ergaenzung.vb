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

        ' Ebenso jede weitere Auswahl: eine Liste (ein Feld) unter den Namen des Designers (combo*, cb*, num*), des
        ' Füllens (cBox_*, cmb*) und des Erzeugens (cmb*, une*, chk*, rb*), je Zeile unter dem Systemtyp.
        Me.comboDacheindeckung = New Galnelio.Controls.ComboBoxLanguage()
        Me.cBox_Befestigungsmittel = Me.comboDacheindeckung : Me.cmbBefestigungsmittel = Me.comboDacheindeckung : Me.cmbEindeckung = Me.comboDacheindeckung
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage()
        Me.cBox_GestellDachhaken = Me.comboDachhaken : Me.cmbDachbefestigung = Me.comboDachhaken
        Me.comboHakenVariante = New Galnelio.Controls.ComboBoxLanguage()
        Me.cBox_Hakenvariante = Me.comboHakenVariante : Me.cmbHakenVariante = Me.comboHakenVariante : Me.cmbHaken = Me.comboHakenVariante
        Me.comboModulKlemmen = New Galnelio.Controls.ComboBox()
        Me.cBox_Modulklemmen = Me.comboModulKlemmen : Me.cmbKlemmsystem = Me.comboModulKlemmen
        Me.comboTraegerProfilArt = New Galnelio.Controls.ComboBox()
        Me.cmbTraegerprofil = Me.comboTraegerProfilArt
        Me.cbHolzschrauben = New Galnelio.Controls.CheckBoxLanguage() With {.Width = 24}
        Me.chkSchraube = Me.cbHolzschrauben
        Me.comboHolzschrauben = New Galnelio.Controls.ComboBox() With {.Enabled = False}
        Me.cmbSchraube = Me.comboHolzschrauben
        Me.comboGewuenschteSchienenLaenge = New Galnelio.Controls.ComboBox()
        Me.cBox_Gestell_SchienenlaengenAuswahl = Me.comboGewuenschteSchienenLaenge : Me.cmbSchienenlaenge = Me.comboGewuenschteSchienenLaenge
        Me.comboStuetzen = New Galnelio.Controls.ComboBoxLanguage()
        Me.cmbStuetze = Me.comboStuetzen
        Me.numAnstellwinkel_grad = New Galnelio.Controls.NumericUpDownDecimal()
        Me.uneAnstellwinkel = Me.numAnstellwinkel_grad
        Me.rbAnstellwinkel_AluGrid_10Grad = New Galnelio.Controls.RadioButton.RadioButton() With {.Text = "10°", .Bounds = New System.Drawing.Rectangle(0, 0, 60, 23)}
        Me.rbAluGrid10 = Me.rbAnstellwinkel_AluGrid_10Grad : Me.rb_AluGrid_SonstigerWinkel = Me.rbAnstellwinkel_AluGrid_10Grad
        Me.rbAnstellwinkel_Alugrid_15Grad = New Galnelio.Controls.RadioButton.RadioButton() With {.Text = "15°", .Bounds = New System.Drawing.Rectangle(66, 0, 60, 23)}
        Me.rbAluGrid15 = Me.rbAnstellwinkel_Alugrid_15Grad : Me.rb_AluGrid_15Grad = Me.rbAnstellwinkel_Alugrid_15Grad
        Me.rbAnstellwinkel_AluGrid100_10Grad = New Galnelio.Controls.RadioButton.RadioButton() With {.Text = "10°", .Bounds = New System.Drawing.Rectangle(0, 0, 60, 23)}
        Me.rbAluGrid100_10 = Me.rbAnstellwinkel_AluGrid100_10Grad : Me.rb_AluGrid100_SonstigerWinkel = Me.rbAnstellwinkel_AluGrid100_10Grad
        Me.rbAnstellwinkel_Alugrid100_15Grad = New Galnelio.Controls.RadioButton.RadioButton() With {.Text = "15°", .Bounds = New System.Drawing.Rectangle(66, 0, 60, 23)}
        Me.rbAluGrid100_15 = Me.rbAnstellwinkel_Alugrid100_15Grad : Me.rb_AluGrid100_15Grad = Me.rbAnstellwinkel_Alugrid100_15Grad
        ' Je Paar ein Feld, damit die beiden Paare einander nicht abwählen.
        Me.pAluGrid = New System.Windows.Forms.Panel() With {.Width = 130}
        Me.pAluGrid.Controls.AddRange({Me.rbAnstellwinkel_AluGrid_10Grad, Me.rbAnstellwinkel_Alugrid_15Grad})
        Me.pAluGrid100 = New System.Windows.Forms.Panel() With {.Width = 130}
        Me.pAluGrid100.Controls.AddRange({Me.rbAnstellwinkel_AluGrid100_10Grad, Me.rbAnstellwinkel_Alugrid100_15Grad})
        ' Was die Hakenauswahl (comboDachhaken_SelectedIndexChanged) außer den Listen anfasst.
        Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage()
        Me.labGestellsystemSchiene = New Galnelio.Controls.LabelLanguage()
        Me.labHolzschrauben = New Galnelio.Controls.LabelLanguage()
        Me.cb4MeterSchiene = New Galnelio.Controls.CheckBoxLanguage() With {.Text = "4-m-Schiene"}
        Me.pbTraegerprofil = New Galnelio.Controls.PictureBox()
        Me.pbBFM = New Galnelio.Controls.PictureBox()

        Me.Zeile(0, New Galnelio.Controls.LabelLanguage(), "Dacheindeckung:", Me.comboDacheindeckung)
        Me.Zeile(1, Me.labBefestigungsmittel, "Dachhaken:", Me.comboDachhaken, Me.comboHakenVariante)
        Me.Zeile(2, New Galnelio.Controls.LabelLanguage(), "Modulklemmen:", Me.comboModulKlemmen)
        Me.Zeile(3, Me.labGestellsystemSchiene, "Trägerprofil:", Me.comboTraegerProfilArt)
        Me.Zeile(4, Me.labHolzschrauben, "Holzschrauben:", Me.cbHolzschrauben, Me.comboHolzschrauben)
        Me.Zeile(5, New Galnelio.Controls.LabelLanguage(), "Schienenlänge:", Me.comboGewuenschteSchienenLaenge, Me.cb4MeterSchiene)
        Me.Zeile(6, New Galnelio.Controls.LabelLanguage(), "Stütze:", Me.comboStuetzen)
        Me.Zeile(7, New Galnelio.Controls.LabelLanguage(), "Anstellwinkel (°):", Me.numAnstellwinkel_grad)
        Me.Zeile(8, New Galnelio.Controls.LabelLanguage(), "AluGrid:", Me.pAluGrid)
        Me.Zeile(9, New Galnelio.Controls.LabelLanguage(), "AluGrid 100:", Me.pAluGrid100)
    End Sub

    ''' <summary>Legt eine Zeile der Seite an: links die Beschriftung, rechts ihre Felder nebeneinander.</summary>
    Private Sub Zeile(ByVal p_Zeile As Integer, ByVal p_Beschriftung As System.Windows.Forms.Label, ByVal p_Text As String, ByVal ParamArray p_Felder() As System.Windows.Forms.Control)
        p_Beschriftung.Text = p_Text
        p_Beschriftung.SetBounds(0, 58 + 26 * p_Zeile, 150, 23)
        Me.Controls.Add(p_Beschriftung)
        Dim x As Integer = 160
        For Each feld As System.Windows.Forms.Control In p_Felder
            If TypeOf feld Is System.Windows.Forms.ComboBox Then DirectCast(feld, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            feld.SetBounds(x, 58 + 26 * p_Zeile, If(TypeOf feld Is System.Windows.Forms.ComboBox, 200, feld.Width), 23)
            Me.Controls.Add(feld)
            x += feld.Width + 6
        Next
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
