''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemVelterex
    Friend WithEvents ButtonWeiter As New Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbAusfuehrung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbBelegung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbDachbefestigung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbFarbeMetasole As New Galnelio.Controls.ComboBox
    Friend WithEvents cbFarbeVariosole As New Galnelio.Controls.ComboBox
    Friend WithEvents cbMaterialDachkonstruktion As New Galnelio.Controls.ComboBox
    Friend WithEvents cbProdukt As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchienenKlemmenTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchienenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchienenteilung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbStandort_Topologie As New Galnelio.Controls.ComboBox
    Friend WithEvents cbStandort_Verfeinerung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cbWinkelTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents chkDachbefestigung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkEinfuehrungsschiene As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkKantenschutz As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkStandort_Insellage As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkVerstaerkungMetasole As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkVerstaerkungVariosole As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ComboBoxTopologie As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxVerfeinerung As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellfarbe As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellsystemtyp As New Galnelio.Controls.ComboBox
    Friend WithEvents comboKreuzschienenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents comboSchienenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents LabelVerfeinerung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labInfoGestellfarbe As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labKreuzschienenlaenge As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblTopographieHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblVorderkante As New Galnelio.Controls.LabelLanguage
    Friend WithEvents picTopographie1 As New Galnelio.Controls.PictureBox
    Friend WithEvents picTopographie2 As New Galnelio.Controls.PictureBox
    Friend WithEvents picTopographie3 As New Galnelio.Controls.PictureBox
    Friend WithEvents rbHorizontal As New System.Windows.Forms.RadioButton
    Friend WithEvents rbMetasole As New System.Windows.Forms.RadioButton
    Friend WithEvents tbStandort_Bemessungsschneelast_sAd As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Dachneigung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Dachneigung_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Gebaeudebreite As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_GeschlosseneSchneedecke_Welle As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_GeschlosseneSchneedecke_Welle_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Hoehe As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Hoehe_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Staffelhoehe_hN As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Staffelhoehe_hN_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Staudruck_q As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Traufhoehe As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Traufhoehe_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbVelterexKennwort As New Galnelio.Controls.TextBox
    Friend WithEvents tbVelterexLoginName As New Galnelio.Controls.TextBox
    Friend WithEvents TextBoxLogin As New Galnelio.Controls.TextBox
    Friend WithEvents TextBoxPasswort As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieBeiwertCe As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieBeiwertCo As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieBeiwertS As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieGeschwindigkeitsdruck As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieLaengeLe As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieNeigung As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieTurbulenz As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieWindgeschwindigkeit As New Galnelio.Controls.TextBox
    Friend WithEvents txtMass1 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass2 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass4 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass5 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass6 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass7 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass8 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass9 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass10 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass11 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass12 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMass13 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents udTopographieAbstandX As New System.Windows.Forms.NumericUpDown
    Friend WithEvents udTopographieHoehe As New System.Windows.Forms.NumericUpDown
    Friend WithEvents udTopographieHoeheZ As New System.Windows.Forms.NumericUpDown
    Friend WithEvents udTopographieLaengeLd As New System.Windows.Forms.NumericUpDown
    Friend WithEvents udTopographieLaengeLu As New System.Windows.Forms.NumericUpDown
    Friend WithEvents udVorderkante As New System.Windows.Forms.NumericUpDown
    Friend WithEvents udZweiterKreuzstabAbstandVorneLinks As New System.Windows.Forms.NumericUpDown
    Friend WithEvents m_Eigentransportgewicht As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents m_Klemmung1 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents m_Klemmung2 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    ' Die Eingaben, die showFlachdach/hideFlachdach (.4) je nach Dachart zeigen, und der Kreuzstababstand (.5).
    Friend WithEvents ucGesamtneigung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ucAufteilungsVerlauf As New Galnelio.Controls.Panel
    Friend WithEvents ucAnzahlSparren As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ucMontagehoehe As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    ' Die Seite der Schnellauslegungs-Kombination (.5 zeigt sie mit der Schnellauslegung) und der Kreuzstababstand vorne/hinten.
    Friend WithEvents pgKombination As New Galnelio.Controls.Panel
    Friend WithEvents LabelVariatioMessagetext As New Galnelio.Controls.LabelLanguage
    Friend WithEvents ucKreuzstababstandVorneHinten As New Galnelio.Controls.TextBoxDescValueUnitLanguage

    ''' <summary>
    ''' Erzeugt die Steuerelemente, die die Designer-Teile nur deklarieren, und ordnet sie auf den Seiten der
    ''' Registerkarten an (Gestellart, Standort, Dachflächen, Login, Solarbefestiger: die Karte zeigt das Panel ihres Namens).
    ''' Der Konstruktor, den der Compiler der DesignerGenerated-Klasse gibt, ruft es auf.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten
        Me.panDummyTop = New Galnelio.Controls.Panel
        Me.p_Gsys = New Galnelio.Controls.Panel : Me.p_Standort = New Galnelio.Controls.Panel
        Me.p_Hindernisse = New Galnelio.Controls.Panel : Me.p_Login = New Galnelio.Controls.Panel
        Me.p_Flachdach = New Galnelio.Controls.Panel : Me.p_MetaSole = New Galnelio.Controls.Panel
        Me.p_VarioSole = New Galnelio.Controls.Panel : Me.p_GKVerfeinerung = New Galnelio.Controls.Panel
        Me.p_SolBef = New Galnelio.Controls.Panel
        Me.pbMetaSole = New Galnelio.Controls.RadioButton.RadioButtonPicture : Me.pbVarioSole = New Galnelio.Controls.RadioButton.RadioButtonPicture
        Me.pbTopographie1 = New Galnelio.Controls.PictureBox : Me.pbTopographie2 = New Galnelio.Controls.PictureBox : Me.pbTopographie3 = New Galnelio.Controls.PictureBox
        Me.comboGKVerfeinerung = New Galnelio.Controls.ComboBox : Me.comboTopographie = New Galnelio.Controls.ComboBox
        Me.comboJurawatt = New Galnelio.Controls.ComboBox : Me.comboAnzahlWerkzeuge = New Galnelio.Controls.ComboBox
        Me.comboKlemmenfarbe = New Galnelio.Controls.ComboBox : Me.comboSchienenKlemmenFarbe = New Galnelio.Controls.ComboBox
        Me.comboBelegung = New Galnelio.Controls.ComboBox : Me.comboKreuzschienensystem = New Galnelio.Controls.ComboBox
        Me.comboSchienenLaenge3200 = New Galnelio.Controls.ComboBox : Me.comboAusrichtungMontage = New Galnelio.Controls.ComboBox
        Me.comboWelvivik = New Galnelio.Controls.ComboBox
        Me.cbSchnellauslegung = New Galnelio.Controls.CheckBoxLanguage : Me.cBSchienenzuschnitt = New Galnelio.Controls.CheckBoxLanguage
        Me.cbKantenClip_Variosole = New Galnelio.Controls.CheckBoxLanguage : Me.cbKantenClip_Metasole = New Galnelio.Controls.CheckBoxLanguage
        Me.cbEndkappe = New Galnelio.Controls.CheckBoxLanguage
        Dim beschriftungen As New Dictionary(Of String, Galnelio.Controls.LabelLanguage)
        For Each name As String In New String() {"labGKVerfeinerung", "labTopographie", "lblWerkzeuge", "lblDichtunglblKlemmenfarbe", "lblBefestigungsmittel",
                                                 "lblSchienenKlemmenFarbe", "labKreuzschienensystem", "lblAusrichtungMontage", "lblFlachdachInfo", "labInfo",
                                                 "labInfoSchnellauslegungKreuzschiene", "lblMaterialUK", "lblWinkeltyp", "lblTypSchieneKlemme", "lblDichtung", "lblKlemmenfarbe"}
            beschriftungen(name) = New Galnelio.Controls.LabelLanguage With {.Name = name, .Text = name, .AutoSize = True}
        Next
        Me.labGKVerfeinerung = beschriftungen("labGKVerfeinerung") : Me.labTopographie = beschriftungen("labTopographie")
        Me.lblWerkzeuge = beschriftungen("lblWerkzeuge") : Me.lblDichtunglblKlemmenfarbe = beschriftungen("lblDichtunglblKlemmenfarbe")
        Me.lblBefestigungsmittel = beschriftungen("lblBefestigungsmittel") : Me.lblSchienenKlemmenFarbe = beschriftungen("lblSchienenKlemmenFarbe")
        Me.labKreuzschienensystem = beschriftungen("labKreuzschienensystem") : Me.lblAusrichtungMontage = beschriftungen("lblAusrichtungMontage")
        Me.lblFlachdachInfo = beschriftungen("lblFlachdachInfo") : Me.labInfo = beschriftungen("labInfo")
        Me.labInfoSchnellauslegungKreuzschiene = beschriftungen("labInfoSchnellauslegungKreuzschiene") : Me.lblMaterialUK = beschriftungen("lblMaterialUK")
        Me.lblWinkeltyp = beschriftungen("lblWinkeltyp") : Me.lblTypSchieneKlemme = beschriftungen("lblTypSchieneKlemme")
        Me.lblDichtung = beschriftungen("lblDichtung") : Me.lblKlemmenfarbe = beschriftungen("lblKlemmenfarbe")
        Dim werte As New Dictionary(Of String, Galnelio.Controls.TextBoxDescValueUnitLanguage)
        For Each name As String In New String() {"lblA", "lblB", "lblC", "lblD", "lblE", "lblHindernisseA", "lblHindernisseB", "lblHindernisseC", "lblHindernisseD",
                                                 "lblHindernisseE", "lblHindernisseF", "lblHindernisseG", "lblHindernisseH", "lblPass", "lblUser",
                                                 "labStahlQualitaetZugfestigkeit", "labUnterkonstruktionsDicke", "labHochsickenHoch"}
            werte(name) = New Galnelio.Controls.TextBoxDescValueUnitLanguage With {.Name = name, .TextDescription = name}
        Next
        Me.lblA = werte("lblA") : Me.lblB = werte("lblB") : Me.lblC = werte("lblC") : Me.lblD = werte("lblD") : Me.lblE = werte("lblE")
        Me.lblHindernisseA = werte("lblHindernisseA") : Me.lblHindernisseB = werte("lblHindernisseB") : Me.lblHindernisseC = werte("lblHindernisseC")
        Me.lblHindernisseD = werte("lblHindernisseD") : Me.lblHindernisseE = werte("lblHindernisseE") : Me.lblHindernisseF = werte("lblHindernisseF")
        Me.lblHindernisseG = werte("lblHindernisseG") : Me.lblHindernisseH = werte("lblHindernisseH")
        Me.lblPass = werte("lblPass") : Me.lblUser = werte("lblUser")
        Me.labStahlQualitaetZugfestigkeit = werte("labStahlQualitaetZugfestigkeit") : Me.labUnterkonstruktionsDicke = werte("labUnterkonstruktionsDicke")
        Me.labHochsickenHoch = werte("labHochsickenHoch")
        Me.SuspendLayout()
        ' Seiten: Gestellart (Systemwahl, Metasole, Variosole), Standort, Dachflächen (Maße und Hindernisse), Login, Flachdach.
        Me.p_Gsys.Name = "Gestellart" : Me.p_Gsys.Text = "Gestellart"
        Me.p_Standort.Name = "Standort" : Me.p_Standort.Text = "Standort"
        Me.p_Hindernisse.Name = "Dachflaechen" : Me.p_Hindernisse.Text = "Dachflaechen"
        Me.p_Login.Name = "Login" : Me.p_Login.Text = "Login"
        Me.p_SolBef.Name = "Solarbefestiger" : Me.p_SolBef.Text = "Solarbefestiger"
        Me.pbMetaSole.Text = "MetaSole" : Me.pbVarioSole.Text = "VarioSole"
        Me.pbMetaSole.Size = New System.Drawing.Size(120, 60) : Me.pbVarioSole.Size = New System.Drawing.Size(120, 60)
        Me.pbMetaSole.Location = New System.Drawing.Point(8, 8) : Me.pbVarioSole.Location = New System.Drawing.Point(136, 8)
        Me.p_Gsys.Controls.Add(Me.pbMetaSole) : Me.p_Gsys.Controls.Add(Me.pbVarioSole)
        Me.anordnen(Me.p_MetaSole, 0, Me.rbMetasole, Me.lblWerkzeuge, Me.comboAnzahlWerkzeuge, Me.lblDichtunglblKlemmenfarbe, Me.comboKlemmenfarbe,
                    Me.cbFarbeMetasole, Me.cbSchienenteilung, Me.chkVerstaerkungMetasole, Me.cbKantenClip_Metasole, Me.comboJurawatt,
                    Me.lblBefestigungsmittel, Me.comboBefestigungsmittel, Me.lblDichtung, Me.comboDichtung)
        Me.anordnen(Me.p_VarioSole, 0, Me.lblTypSchieneKlemme, Me.comboTypSchieneKlemme, Me.lblMaterialUK, Me.comboMaterialUK, Me.lblWinkeltyp,
                    Me.comboWinkeltyp, Me.lblSchienenKlemmenFarbe, Me.comboSchienenKlemmenFarbe, Me.cbFarbeVariosole, Me.labKreuzschienensystem,
                    Me.comboKreuzschienensystem, Me.labKreuzschienenlaenge, Me.comboKreuzschienenlaenge, Me.comboSchienenlaenge, Me.comboSchienenLaenge3200,
                    Me.chkVerstaerkungVariosole, Me.cbKantenClip_Variosole, Me.cBSchienenzuschnitt, Me.cbEndkappe, Me.lblVorderkante, Me.udVorderkante,
                    Me.udZweiterKreuzstabAbstandVorneLinks, Me.ucKreuzstababstandVorneHinten)
        Me.anordnen(Me.pgKombination, 0, Me.comboBelegung, Me.cbBelegung, Me.comboGestellfarbe, Me.labInfoGestellfarbe, Me.labInfoSchienenVerfuegbarkeit,
                    Me.labInfoSchnellauslegungKreuzschiene, Me.cbReduzierteWindberechnung, Me.lblAusrichtungMontage, Me.comboAusrichtungMontage, Me.rbHorizontal)
        Me.p_MetaSole.SetBounds(8, 76, 330, 250) : Me.p_VarioSole.SetBounds(8, 76, 330, 250) : Me.pgKombination.SetBounds(344, 76, 330, 250)
        Me.cbSchnellauslegung.Text = "cbSchnellauslegung" : Me.cbSchnellauslegung.SetBounds(264, 8, 200, 24)
        Me.p_Gsys.Controls.AddRange(New System.Windows.Forms.Control() {Me.cbSchnellauslegung, Me.p_MetaSole, Me.p_VarioSole, Me.pgKombination})
        Me.anordnen(Me.p_GKVerfeinerung, 0, Me.labGKVerfeinerung, Me.comboGKVerfeinerung, Me.LabelVerfeinerung, Me.ComboBoxVerfeinerung, Me.cbStandort_Verfeinerung)
        Me.anordnen(Me.p_Standort, 0, Me.labTopographie, Me.comboTopographie, Me.ComboBoxTopologie, Me.cbStandort_Topologie, Me.lblTopographieHinweis,
                    Me.tbStandort_Hoehe, Me.tbStandort_Traufhoehe, Me.tbStandort_Dachneigung, Me.tbStandort_Staffelhoehe_hN,
                    Me.tbStandort_GeschlosseneSchneedecke_Welle, Me.tbStandort_Bemessungsschneelast_sAd, Me.tbStandort_Staudruck_q,
                    Me.tbStandort_Gebaeudebreite, Me.chkStandort_Insellage, Me.tbStandort_Hoehe_T3, Me.tbStandort_Traufhoehe_T3,
                    Me.tbStandort_Dachneigung_T3, Me.tbStandort_Staffelhoehe_hN_T3, Me.tbStandort_GeschlosseneSchneedecke_Welle_T3, Me.p_GKVerfeinerung)
        Me.anordnen(Me.p_Standort, 340, Me.udTopographieHoehe, Me.udTopographieLaengeLu, Me.udTopographieLaengeLd, Me.udTopographieAbstandX,
                    Me.udTopographieHoeheZ, Me.txtTopographieNeigung, Me.txtTopographieLaengeLe, Me.txtTopographieBeiwertS, Me.txtTopographieBeiwertCo,
                    Me.txtTopographieBeiwertCe, Me.txtTopographieGeschwindigkeitsdruck, Me.txtTopographieWindgeschwindigkeit, Me.txtTopographieTurbulenz,
                    Me.picTopographie1, Me.picTopographie2, Me.picTopographie3, Me.pbTopographie1, Me.pbTopographie2, Me.pbTopographie3)
        Me.anordnen(Me.p_Hindernisse, 0, Me.lblA, Me.lblB, Me.lblC, Me.lblD, Me.lblE, Me.ucGesamtneigung, Me.ucAnzahlSparren, Me.ucMontagehoehe,
                    Me.ucAufteilungsVerlauf, Me.labStahlQualitaetZugfestigkeit, Me.labUnterkonstruktionsDicke, Me.labHochsickenHoch)
        Me.anordnen(Me.p_Hindernisse, 340, Me.lblHindernisseA, Me.lblHindernisseB, Me.lblHindernisseC, Me.lblHindernisseD, Me.lblHindernisseE,
                    Me.lblHindernisseF, Me.lblHindernisseG, Me.lblHindernisseH, Me.txtMass1, Me.txtMass2, Me.txtMass3, Me.txtMass4, Me.txtMass5,
                    Me.txtMass6, Me.txtMass7, Me.txtMass8, Me.txtMass9, Me.txtMass10, Me.txtMass11, Me.txtMass12, Me.txtMass13)
        Me.anordnen(Me.p_Login, 0, Me.LabelVariatioMessagetext, Me.lblUser, Me.tbVelterexLoginName, Me.TextBoxLogin, Me.lblPass, Me.tbVelterexKennwort, Me.TextBoxPasswort)
        Me.anordnen(Me.p_Flachdach, 0, Me.lblFlachdachInfo, Me.labInfo, Me.comboWelvivik, Me.lblKlemmenfarbe, Me.cbProdukt, Me.cbTyp,
                    Me.cbAusfuehrung, Me.chkDachbefestigung, Me.cbDachbefestigung, Me.chkEinfuehrungsschiene, Me.chkKantenschutz, Me.cbMaterialDachkonstruktion,
                    Me.cbWinkelTyp, Me.cbSchienenKlemmenTyp, Me.m_Klemmung1, Me.m_Klemmung2, Me.m_Eigentransportgewicht, Me.ButtonWeiter)
        For Each seite As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.p_Gsys, Me.p_Standort, Me.p_Hindernisse, Me.p_Login, Me.p_SolBef, Me.p_Flachdach}
            seite.Dock = System.Windows.Forms.DockStyle.Fill
            seite.Visible = False
            Me.Controls.Add(seite)
        Next
        Me.p_Gsys.Visible = True
        Me.panDummyTop.Dock = System.Windows.Forms.DockStyle.Top : Me.panDummyTop.Height = 4
        Me.userRegisterkarten.Dock = System.Windows.Forms.DockStyle.Top : Me.userRegisterkarten.Height = 28
        Me.Controls.Add(Me.panDummyTop)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.userRegisterkarten.ParentPanel = Me.p_Gsys
        Me.initRegisterkarte(False)
        ' Die Handler der Oberfläche (.5, .6) an ihre Steuerelemente.
        AddHandler Me.pbVarioSole.CheckedChanged, AddressOf Me.pbVarioSole_CheckedChanged
        AddHandler Me.pbMetaSole.CheckedChanged, AddressOf Me.pbMetaSole_CheckedChanged
        AddHandler Me.comboTopographie.SelectedIndexChanged, AddressOf Me.comboTopographie_SelectedIndexChanged
        AddHandler Me.cbSchnellauslegung.CheckStateChanged, AddressOf Me.cbSchnellauslegung_CheckStateChanged
        AddHandler Me.userRegisterkarten.SelectedIndexChangedRegister, AddressOf Me.userRegisterkarten_SelectedIndexChangedRegister
        AddHandler Me.comboSchienenLaenge3200.SelectedIndexChanged, AddressOf Me.comboSchienenLaenge3200_SelectedIndexChanged
        AddHandler Me.comboKreuzschienensystem.SelectedIndexChanged, AddressOf Me.comboKreuzschienensystem_SelectedIndexChanged
        AddHandler Me.comboBefestigungsmittel.SelectedIndexChanged, AddressOf Me.comboBefestigungsmittel_SelectedIndexChanged
        AddHandler Me.comboMaterialUK.SelectedIndexChanged, AddressOf Me.comboMaterialUK_SelectedIndexChanged
        AddHandler Me.labInfoSchienenVerfuegbarkeit.VisibleChanged, AddressOf Me.labInfoSchienenVerfuegbarkeit_VisibleChanged
        AddHandler Me.comboTypSchieneKlemme.SelectedIndexChanged, AddressOf Me.comboTypSchieneKlemme_SelectedIndexChanged
        AddHandler Me.comboWinkeltyp.SelectedIndexChanged, AddressOf Me.comboWinkeltyp_SelectedIndexChanged
        Me.Name = "UserGestellsystemVelterex"
        Me.Size = New System.Drawing.Size(681, 360)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>Setzt die Steuerelemente einer Seite untereinander, ab der Spalte p_Links.</summary>
    Private Sub anordnen(ByVal p_Seite As System.Windows.Forms.Control, ByVal p_Links As Integer, ByVal ParamArray p_Controls() As System.Windows.Forms.Control)
        Dim oben As Integer = 4
        For Each c As System.Windows.Forms.Control In p_Controls
            c.Location = New System.Drawing.Point(p_Links + 4, oben)
            c.Width = 320
            oben += c.Height + 2
            p_Seite.Controls.Add(c)
        Next
    End Sub
End Class
