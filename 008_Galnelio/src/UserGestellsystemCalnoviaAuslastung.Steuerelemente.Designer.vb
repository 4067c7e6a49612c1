''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemCalnoviaAuslastung
    Friend WithEvents BefestigungsmittelAufgabe As New Galnelio.Controls.ComboBox
    Friend WithEvents ButtonLanguage1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents CheckBoxLanguage1 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxLanguage2 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxLanguage3 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxLanguage4 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkBefestigungsabstandFest As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkEigentragendeKonstruktion As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkSchraubenartAlu As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkVerstaerkung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkZusatzoption As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cmbGestellsystemtyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbKlemme As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbSchiene As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbSchraubeAnschluss As New Galnelio.Controls.ComboBox
    Friend WithEvents comboAuslastungSchienenMt As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox1 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox2 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox3 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox4 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxGestellsystemtyp As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxHaken As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxHakenVariante As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxHalteschraube As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxKlemmsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxLanguage1 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxLanguage2 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxLanguage3 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxLanguage4 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxLanguage5 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxSchienenlaengen As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxTraegerprofil As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellsystemTypUebergeordnet As New Galnelio.Controls.ComboBox
    Friend WithEvents GestellsystemListe As New Galnelio.Controls.ComboBox
    Friend WithEvents HakenVarianteComboAufdach As New Galnelio.Controls.ComboBox
    Friend WithEvents LabelDescriptionValueUnitLanguage1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnitLanguage2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage11 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labHolzschraubenHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_modul_klemmen_spannmittel_hersteller As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblBefestigungshinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblHinweisStatik As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lbProfilArt As New System.Windows.Forms.ListBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents lvAuslastungGrundschienen As New Galnelio.Controls.ListView
    Friend WithEvents lvAuslastungSchiene As New Galnelio.Controls.ListView
    Friend WithEvents lvAuslastungSchienen As New Galnelio.Controls.ListView
    Friend WithEvents lvBFM As New Galnelio.Controls.ListView
    Friend WithEvents lvHaken As New Galnelio.Controls.ListView
    Friend WithEvents lvTraegerprofile As New Galnelio.Controls.ListView
    Friend WithEvents Panel1 As Galnelio.Controls.Panel
    Friend WithEvents Panel2 As Galnelio.Controls.Panel
    Friend WithEvents Panel3 As Galnelio.Controls.Panel
    Friend WithEvents panModul As New Galnelio.Controls.Panel
    Friend WithEvents panProfilArt As New Galnelio.Controls.Panel
    Friend WithEvents panTraegerprofil As New Galnelio.Controls.Panel
    Friend WithEvents picAuslastungSchieneGt As New Galnelio.Controls.PictureBox
    Friend WithEvents picAuslastungSchieneMt As New Galnelio.Controls.PictureBox
    Friend WithEvents picAuslastungSchieneMt2 As New Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox1 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox2 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox3 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox4 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox5 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox6 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox7 As Galnelio.Controls.PictureBox
    Friend WithEvents pictureBox_ModulKlemmen As New Galnelio.Controls.PictureBox
    Friend WithEvents Registerkarten1 As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents TraegerProfilGtLv As New Galnelio.Controls.ListView
    Friend WithEvents TraegerProfilLv As New Galnelio.Controls.ListView
    Friend WithEvents txtSpannungsLaengeModulKlemmen As New Galnelio.Controls.TextBox
    Friend WithEvents UserGestellsystemkonfigurationFixZ1 As UserGestellsystemkonfigurationFixZ
    Friend WithEvents AuflastKlemmenCombo As New Galnelio.Controls.ComboBox
    Friend WithEvents CheckBoxHalteschraube As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxHochkant As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxUeberstand As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ComboBoxHakenOben As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxHakenUnten As New Galnelio.Controls.ComboBox
    Friend WithEvents HakenVarianteComboKlickTop As New Galnelio.Controls.ComboBox
    Friend WithEvents TraegerProfilCombo As New Galnelio.Controls.ComboBox

    ''' <summary>Wählt in der Liste den Haken aus, wie die Gestellbelegung oben in GestellsystemAufGUISchreiben gewählt wird.</summary>
    Private Sub HakenAuswaehlen(ByVal p_Liste As Galnelio.Controls.ComboBox, ByVal p_Haken As Calnovia.Artikel.Haken)
        For j As Integer = 0 To p_Liste.Items.Count - 1
            If Object.Equals(p_Haken, p_Liste.Items(j)) Then
                p_Liste.SelectedIndex = j
                Exit For
            End If
        Next
    End Sub
    Friend WithEvents pbBefestigungsmittel As New Galnelio.Controls.PictureBox
    Friend WithEvents pbBefestigungsmittelGross As New Galnelio.Controls.PictureBox
    Friend WithEvents listViewHaken As New Galnelio.Controls.ListView
    Friend WithEvents listViewProfil As New Galnelio.Controls.ListView
    Friend WithEvents listViewSchienen As New Galnelio.Controls.ListView
    Friend WithEvents listViewVerlaufSchienen As New Galnelio.Controls.ListView
    Friend WithEvents listviewAuslastungSchieneGt As New Galnelio.Controls.ListView
    Friend WithEvents listviewAuslastungSchieneMt As New Galnelio.Controls.ListView
    Friend WithEvents tabPageAuslastung As New System.Windows.Forms.TabPage
End Class
