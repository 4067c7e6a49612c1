''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemWelvotiaGarleren
    Friend WithEvents cb_KM4Module As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb_Konterpfette As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_Raster As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_Reihenzahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_Systempreis As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb_SystempreisMitVormontage As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents gb_Schienen As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents lbl_Bezeichner As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_Hauptrichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_Konterpfette As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_Sparrenabstand As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_Stockdaempfer As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_Zwischenstock As Galnelio.Controls.LabelLanguage
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents rb_FreiePlatzierung As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rb_RastergenauePlatzierung As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents tb_Abstand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnteilAushilfsgestellpreis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlSonderstockpunkte As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Breite As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Hoehe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Raster As Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
