''' <summary>
''' Designer-Teil der Standortmaske: die Steuerelemente, die der Code der übrigen Teile benutzt und
''' die UserStandort.Designer.vb nicht nennt (Länderkarten mit ihren Bildern, Geländekategorien,
''' Höhe, Lasten, Küstenabstand).
''' </summary>
Partial Class UserStandort

    Friend WithEvents pAustria As New Galnelio.Controls.Panel()
    Friend WithEvents picAustria As New Galnelio.Controls.PictureBox()
    Friend WithEvents pBelgien As New Galnelio.Controls.Panel()
    Friend WithEvents picBelgien As New Galnelio.Controls.PictureBox()
    Friend WithEvents pDeutschland As New Galnelio.Controls.Panel()
    Friend WithEvents picDeutschland As New Galnelio.Controls.PictureBox()
    Friend WithEvents pFrankreich As New Galnelio.Controls.Panel()
    Friend WithEvents picFrankreich As New Galnelio.Controls.PictureBox()
    Friend WithEvents pGreatBritain As New Galnelio.Controls.Panel()
    Friend WithEvents picGreatBritain As New Galnelio.Controls.PictureBox()
    Friend WithEvents pGriechenland As New Galnelio.Controls.Panel()
    Friend WithEvents picGriechenland As New Galnelio.Controls.PictureBox()
    Friend WithEvents pItalien As New Galnelio.Controls.Panel()
    Friend WithEvents picItalien As New Galnelio.Controls.PictureBox()
    Friend WithEvents pLiechtenstein As New Galnelio.Controls.Panel()
    Friend WithEvents picLiechtenstein As New Galnelio.Controls.PictureBox()
    Friend WithEvents pNiederlande As New Galnelio.Controls.Panel()
    Friend WithEvents picNiederlande As New Galnelio.Controls.PictureBox()
    Friend WithEvents pPolen As New Galnelio.Controls.Panel()
    Friend WithEvents picPolen As New Galnelio.Controls.PictureBox()
    Friend WithEvents pSchweiz As New Galnelio.Controls.Panel()
    Friend WithEvents picSchweiz As New Galnelio.Controls.PictureBox()
    Friend WithEvents pSlovakia As New Galnelio.Controls.Panel()
    Friend WithEvents picSlovakia As New Galnelio.Controls.PictureBox()
    Friend WithEvents pSpanien As New Galnelio.Controls.Panel()
    Friend WithEvents picSpanien As New Galnelio.Controls.PictureBox()
    Friend WithEvents pTurkey As New Galnelio.Controls.Panel()
    Friend WithEvents picTurkey As New Galnelio.Controls.PictureBox()
    Friend WithEvents pnl_Gelaendekategorie_0 As New Galnelio.Controls.Panel()
    Friend WithEvents pnl_Gelaendekategorie_1 As New Galnelio.Controls.Panel()
    Friend WithEvents pnl_Gelaendekategorie_2 As New Galnelio.Controls.Panel()
    Friend WithEvents pnl_Gelaendekategorie_3 As New Galnelio.Controls.Panel()
    Friend WithEvents pnl_Gelaendekategorie_4 As New Galnelio.Controls.Panel()
    Friend WithEvents pGelaendeKategorie1 As New Galnelio.Controls.RadioButton.RadioButtonPicture()
    Friend WithEvents pGelaendeKategorie2 As New Galnelio.Controls.RadioButton.RadioButtonPicture()
    Friend WithEvents pGelaendeKategorie3 As New Galnelio.Controls.RadioButton.RadioButtonPicture()
    Friend WithEvents pGelaendeKategorie4 As New Galnelio.Controls.RadioButton.RadioButtonPicture()
    Friend WithEvents pGelaendeKategorie5 As New Galnelio.Controls.RadioButton.RadioButtonPicture()
    Friend WithEvents labHNN As New System.Windows.Forms.NumericUpDown()
    Friend WithEvents keyinBenutzerHNN As New System.Windows.Forms.NumericUpDown()
    ' The manual loads the code reads under two names each (allowToNavigate: txt_Windlast and
    ' txt_Schneelast, SaveMe: txtWindlastzone and txtSchneelastzone) are the designer's rows of the
    ' manual entry group grpSWManuell: wind speed (labWindgeschwindigkeit) and ground snow load
    ' (labSchneelastAmBoden), the project's Windgeschwindigkeit_Manuell and SchneelastAmBoden_Manuell.
    Private ReadOnly Property txtWindlastzone As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return labWindgeschwindigkeit
        End Get
    End Property
    Private ReadOnly Property txtSchneelastzone As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return labSchneelastAmBoden
        End Get
    End Property
    Private ReadOnly Property txt_Windlast As System.Windows.Forms.TextBox
        Get
            Return labWindgeschwindigkeit.txtValue
        End Get
    End Property
    Private ReadOnly Property txt_Schneelast As System.Windows.Forms.TextBox
        Get
            Return labSchneelastAmBoden.txtValue
        End Get
    End Property
    Friend WithEvents LBL_KM_Kueste As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents chkUZKueste As New Galnelio.Controls.CheckBoxLanguage()
    Friend WithEvents cbx_manuelleLasteingabe As New Galnelio.Controls.CheckBoxLanguage()
    Friend WithEvents txtWindzone As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents txtSchneezone As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents txtHoehe As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents numericRoughnessHeight As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents numericHeightAboveGround As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents numericZ0 As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents num_Zusatzwert As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents num_Abstand_Kueste As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents num_Hoehe As New Galnelio.Controls.NumericUpDown()
    Friend WithEvents grp_Parameter As New Galnelio.Controls.GroupBoxLanguage()
    Friend WithEvents lblWindzone As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents lblSchneezone As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents lblGelaendekategorie As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents lblWindzoneInfo As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents lblSchneezoneInfo As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents labelGelaendekategorieTip As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents labelInfoZ0 As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents labelInfoSpalte As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents labelInfoHoehe As New Galnelio.Controls.LabelLanguage()
    Friend WithEvents labelInfoFreibord As New Galnelio.Controls.LabelLanguage()

    ''' <summary>Die Standortauswahl der Maske (UserStandortAuswahl1).</summary>
    Private ReadOnly Property ctrl_StandortAuswahl As Galnelio.Controls.UserStandortAuswahl
        Get
            Return UserStandortAuswahl1
        End Get
    End Property

    ' Breiten-, Laengengrad und Zeitzone des von Hand eingegebenen Standorts (Standort.GeoBreite_grad, GeoLaenge_grad,
    ' ZeitZone), mit denen die Verschattung rechnet; ohne Standortliste setzt sie sonst nichts.
    Friend WithEvents labBreitengrad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labLaengengrad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labZeitzone As Galnelio.Controls.TextBoxDescValueUnitLanguage

    ''' <summary>
    ''' Die Maske hat im Build keinen Designer-Lauf (kein InitializeComponent): die Steuerelemente,
    ''' die UserStandort.Designer.vb nur nennt, entstehen hier. Sichtbar liegen die Standortauswahl,
    ''' die drei Zonenlisten (Schneelast, Windlast, Geländekategorie) mit ihren Beschriftungen, die
    ''' manuelle Lasteingabe und die Höhe; die Listen tragen die deutschen Zonen (der Standardstandort),
    ''' bis ein Land gewählt ist, und melden eine Wahl über ihre Handler (add_Zone_ComboHandler).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.UserStandortAuswahl1 = New Galnelio.Controls.UserStandortAuswahl() With {.Name = "UserStandortAuswahl1", .Location = New System.Drawing.Point(20, 20)}
        Me.pSchneelastzonenkarteGR = New Galnelio.Controls.PanelWithPictureBoxLanguage() With {.Name = "pSchneelastzonenkarteGR", .Visible = False}
        Me.pWindlastzonenkarteGR = New Galnelio.Controls.PanelWithPictureBoxLanguage() With {.Name = "pWindlastzonenkarteGR", .Visible = False}
        Me.labSchneelastzoneTitel = New Galnelio.Controls.LabelLanguage() With {.Name = "labSchneelastzoneTitel"}
        Me.comboSchneelastzone = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboSchneelastzone", .Location = New System.Drawing.Point(200, 190), .Width = 200}
        Me.comboWindlastzone = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboWindlastzone", .Location = New System.Drawing.Point(200, 220), .Width = 200}
        Me.comboGelaendekategorie = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboGelaendekategorie", .Location = New System.Drawing.Point(200, 250), .Width = 200}
        Me.comboSchneelastzoneSmall = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboSchneelastzoneSmall"}
        Me.comboWindlastzoneSmall = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboWindlastzoneSmall"}
        Me.comboGelaendekategorieSmall = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboGelaendekategorieSmall"}
        Me.labAuswahlSLZSmall = New Galnelio.Controls.LabelLanguage() With {.Name = "labAuswahlSLZSmall", .Location = New System.Drawing.Point(20, 193), .Width = 170, .Text = Galnelio.Sprache.Sprache.getText("Schneelastzone")}
        Me.labAuswahlWLZSmall = New Galnelio.Controls.LabelLanguage() With {.Name = "labAuswahlWLZSmall", .Location = New System.Drawing.Point(20, 223), .Width = 170, .Text = Galnelio.Sprache.Sprache.getText("Windlastzone")}
        Me.labAuswahlGelaendekategorieSmall = New Galnelio.Controls.LabelLanguage() With {.Name = "labAuswahlGelaendekategorieSmall", .Location = New System.Drawing.Point(20, 253), .Width = 170, .Text = Galnelio.Sprache.Sprache.getText("Geländekategorie")}
        Me.panWindlastzoneDummyBorder = New Galnelio.Controls.Panel() With {.Name = "panWindlastzoneDummyBorder"}
        Me.panSchnelastZoneDummyBorder = New Galnelio.Controls.Panel() With {.Name = "panSchnelastZoneDummyBorder"}
        Me.panGelaendekategorieDummyBorderBottom = New Galnelio.Controls.Panel() With {.Name = "panGelaendekategorieDummyBorderBottom"}
        Me.panGelaendekaetgorieDummyBorderMiddle = New Galnelio.Controls.Panel() With {.Name = "panGelaendekaetgorieDummyBorderMiddle"}
        Me.grpSWManuell = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpSWManuell"}
        Me.cbTiefland = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbTiefland"}
        Me.labSchneelastAmBoden = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labSchneelastAmBoden"}
        Me.labWindgeschwindigkeit = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labWindgeschwindigkeit"}
        Me.cbLasteingabe = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbLasteingabe"}
        Me.labStadtrand = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "labStadtrand"}
        Me.labKuestenabstand = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "labKuestenabstand"}
        Me.cbx_manuelleLasteingabe.Location = New System.Drawing.Point(20, 285)
        Me.cbx_manuelleLasteingabe.Width = 380
        Me.cbx_manuelleLasteingabe.Text = Galnelio.Sprache.Sprache.getText("manuelle Lasteingabe")
        Me.keyinBenutzerHNN.Location = New System.Drawing.Point(200, 315)
        ' heights above sea level in metres (the control's default range ends at 100)
        Me.keyinBenutzerHNN.Minimum = -500
        Me.keyinBenutzerHNN.Maximum = 9000
        ' The manual load entry: its two rows in their group, shown while manual load entry is ticked.
        Me.labSchneelastAmBoden.Location = New System.Drawing.Point(10, 20)
        Me.labSchneelastAmBoden.Width = 250
        Me.labSchneelastAmBoden.DescriptionWidth = 125
        Me.labSchneelastAmBoden.TextBoxWidth = 70
        Me.labSchneelastAmBoden.TextDescription = Galnelio.Sprache.Sprache.getText("Schneelast am Boden")
        Me.labSchneelastAmBoden.TextUnit = "kN/m²"
        Me.labWindgeschwindigkeit.Location = New System.Drawing.Point(10, 50)
        Me.labWindgeschwindigkeit.Width = 250
        Me.labWindgeschwindigkeit.DescriptionWidth = 125
        Me.labWindgeschwindigkeit.TextBoxWidth = 70
        Me.labWindgeschwindigkeit.TextDescription = Galnelio.Sprache.Sprache.getText("Windgeschwindigkeit")
        Me.labWindgeschwindigkeit.TextUnit = "m/s"
        Me.grpSWManuell.Location = New System.Drawing.Point(410, 185)
        Me.grpSWManuell.Size = New System.Drawing.Size(265, 85)
        Me.grpSWManuell.Visible = False
        Me.grpSWManuell.Controls.AddRange(New System.Windows.Forms.Control() {Me.labSchneelastAmBoden, Me.labWindgeschwindigkeit})
        Me.labBreitengrad = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labBreitengrad", .Location = New System.Drawing.Point(20, 350)}
        Me.labLaengengrad = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labLaengengrad", .Location = New System.Drawing.Point(20, 380)}
        Me.labZeitzone = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labZeitzone", .Location = New System.Drawing.Point(20, 410)}
        For Each koordinate As KeyValuePair(Of Galnelio.Controls.TextBoxDescValueUnitLanguage, String) In New Dictionary(Of Galnelio.Controls.TextBoxDescValueUnitLanguage, String) From {
                {Me.labBreitengrad, "Breitengrad"}, {Me.labLaengengrad, "Längengrad"}, {Me.labZeitzone, "Zeitzone"}}
            koordinate.Key.Width = 380
            koordinate.Key.DescriptionWidth = 170
            koordinate.Key.TextBoxWidth = 70
            koordinate.Key.TextDescription = Galnelio.Sprache.Sprache.getText(koordinate.Value)
            koordinate.Key.TextUnit = If(koordinate.Key Is Me.labZeitzone, "h", "°")
            Me.Controls.Add(koordinate.Key)
        Next
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.UserStandortAuswahl1, Me.labAuswahlSLZSmall, Me.comboSchneelastzone, Me.labAuswahlWLZSmall, Me.comboWindlastzone,
                                                                 Me.labAuswahlGelaendekategorieSmall, Me.comboGelaendekategorie, Me.cbx_manuelleLasteingabe, Me.keyinBenutzerHNN, Me.grpSWManuell})
        Me.init_SZ_WZ_DE()
        Me.init_GK_DE()
        Me.add_Zone_ComboHandler()
    End Sub

    ' Used by Typ200.Standort (init_GK_xx, activateGKPics, deselectGK): the five
    ' terrain category pictures 0, I, II, III, IV are the page's pictures pGelaendeKategorie1 to 5.
    Private ReadOnly Property pic_GK_0 As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie1
        End Get
    End Property
    Private ReadOnly Property pic_GK_I As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie2
        End Get
    End Property
    Private ReadOnly Property pic_GK_II As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie3
        End Get
    End Property
    Private ReadOnly Property pic_GK_III As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie4
        End Get
    End Property
    Private ReadOnly Property pic_GK_IV As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie5
        End Get
    End Property

    ''' <summary>Used by Typ200.Standort.get_Position_y_for_parameter: the option whose state moves the parameter group up or down.</summary>
    Friend WithEvents chk_Multi_POD As New Galnelio.Controls.CheckBoxLanguage()

    ' Used by Userstandort.12.setGK: the five terrain classes 0 to 4 are, as the
    ' pic_GK_ names above, the page's terrain category pictures pGelaendeKategorie1 to 5.
    Private ReadOnly Property RadioGK0 As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie1
        End Get
    End Property
    Private ReadOnly Property RadioGK1 As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie2
        End Get
    End Property
    Private ReadOnly Property RadioGK2 As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie3
        End Get
    End Property
    Private ReadOnly Property RadioGK3 As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie4
        End Get
    End Property
    Private ReadOnly Property RadioGK4 As Galnelio.Controls.RadioButton.RadioButtonPicture
        Get
            Return pGelaendeKategorie5
        End Get
    End Property

End Class
