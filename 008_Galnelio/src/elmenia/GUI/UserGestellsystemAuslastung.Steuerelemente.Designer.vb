Namespace elmenia.GUI
''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemAuslastung
    Friend WithEvents ButtonLanguage1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbGestellBelegung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbHaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cbHakentyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cboHaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cboSchiene As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchraube As New Galnelio.Controls.ComboBox
    Friend WithEvents cbUntergestell As New Galnelio.Controls.ComboBox
    Friend WithEvents CheckBoxLanguage1 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkJustierung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkSchraube As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cmbbxGestellsystemXGt As New Galnelio.Controls.ComboBox
    Friend WithEvents comboAdapter As New Galnelio.Controls.ComboBox
    Friend WithEvents comboAuslastungSchieneMt As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox1 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox2 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox3 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxLanguage4 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxLanguage5 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labAuslastungSchieneGt As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labAuslastungSchieneMt As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelDescriptionValueUnitLanguage1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnitLanguage2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelLanguage10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labHolzschraubenHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAuslastungSchienenGt As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblHinweisBfm As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblKlemme As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblVorhandenesBfm As New Galnelio.Controls.LabelLanguage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ListViewBfms As New Galnelio.Controls.ListView
    Friend WithEvents ListViewSchienen As New Galnelio.Controls.ListView
    Friend WithEvents ListViewTravers As New Galnelio.Controls.ListView
    Friend WithEvents lvAuslastungSchiene As New Galnelio.Controls.ListView
    Friend WithEvents lvAuslastungSchieneGt As New Galnelio.Controls.ListView
    Friend WithEvents lvHaken As New Galnelio.Controls.ListView
    Friend WithEvents lvwGt As New Galnelio.Controls.ListView
    Friend WithEvents lvwHaken As New Galnelio.Controls.ListView
    Friend WithEvents lvwSchiene As New Galnelio.Controls.ListView
    Friend WithEvents CTRL_Auslastung As Galnelio.Controls.Panel
    Friend WithEvents CTRL_BelegungsplanMitSparrenAnzeige As Galnelio.Controls.Panel
    Friend WithEvents PanelInhalt As Galnelio.Controls.Panel
    Friend WithEvents pbSchieneMt As New Galnelio.Controls.PictureBox
    Friend WithEvents picKlemmenansicht As New Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox1 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox2 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox3 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox4 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox5 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox6 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox7 As Galnelio.Controls.PictureBox
    Friend WithEvents txtKlemme As New Galnelio.Controls.TextBox
    Friend WithEvents cbSchieneOben As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbSchieneUnten As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ListBoxHolzschrauben As New System.Windows.Forms.ListBox
    Friend WithEvents ListBoxKlemmen As New System.Windows.Forms.ListBox
    Friend WithEvents ListBoxSchienen As New System.Windows.Forms.ListBox
    Friend WithEvents listViewGrundTraegerHalterPosition As New Galnelio.Controls.ListView
    Friend WithEvents listViewSchienenHalterPosition As New Galnelio.Controls.ListView
End Class
End Namespace
