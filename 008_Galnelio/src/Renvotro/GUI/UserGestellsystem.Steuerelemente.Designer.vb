Namespace Renvotro.GUI
''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystem
    Friend WithEvents cbBemassungOstWest As New Galnelio.Controls.ComboBox
    Friend WithEvents cboGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cbUserDefinedDimension As New Galnelio.Controls.ComboBox
    Friend WithEvents CheckBox2 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox3 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CmbArtikel_Haken As New Galnelio.Controls.ComboBox
    Friend WithEvents CmbArtikel_Klemme As New Galnelio.Controls.ComboBox
    Friend WithEvents CmbArtikel_Stockschraube As New Galnelio.Controls.ComboBox
    Friend WithEvents CmbGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cmboDachhaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cmboGestellsystemTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cmboKlemme As New Galnelio.Controls.ComboBox
    Friend WithEvents cmboSchraube As New Galnelio.Controls.ComboBox
    Friend WithEvents comboAnzahlReihen As New Galnelio.Controls.ComboBox
    Friend WithEvents comboAufstaenderung As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBreite As New Galnelio.Controls.ComboBox
    Friend WithEvents labelAbstand As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelAnzahlReihen As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labelAufstaederung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelBefestigung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labelGrundProfilArt As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelHersteller As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelMittelklemme As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelQuerschienen As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelSchienen As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labelTraegerProfilArt As New Galnelio.Controls.LabelLanguage
    Friend WithEvents panelBemassungEinstellung As New Galnelio.Controls.Panel
    Friend WithEvents PanelFlachdach As New Galnelio.Controls.Panel
    Friend WithEvents PanelHinweis As New Galnelio.Controls.Panel
    Friend WithEvents pictureGrundProfilArt As New Galnelio.Controls.PictureBox
    Friend WithEvents pictureTraegerProfilArt As New Galnelio.Controls.PictureBox
    Friend WithEvents tbAbstandLuftdurchlass_mm As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAbstandReihe_m As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbBallast_kg_pro_modul As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbBallastRand_kg_pro_modul As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbBeiwert As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModulhoehe_m As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbRandabstandNord_m As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbRandabstandSued_m As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue4 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue5 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue6 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue7 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue8 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbValue9 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents chbx_BallastKeinKies As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chbx_durchFM_EinflüsseBerechnen As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chbx_K_Gestell As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents rdoAufstaenderung As New System.Windows.Forms.RadioButton
    Friend WithEvents rdoOstWest As New System.Windows.Forms.RadioButton
    Friend WithEvents rdoSued As New System.Windows.Forms.RadioButton
End Class
End Namespace
