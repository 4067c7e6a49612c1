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
    Friend WithEvents txt_Windlast As New Galnelio.Controls.TextBox()
    Friend WithEvents txt_Schneelast As New Galnelio.Controls.TextBox()
    Friend WithEvents txtWindlastzone As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtSchneelastzone As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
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

End Class
