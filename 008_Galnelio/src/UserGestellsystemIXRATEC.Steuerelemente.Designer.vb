''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemIXRATEC
    Friend WithEvents cb_Anstellwinkel As New Galnelio.Controls.ComboBox
    Friend WithEvents cb_Schienentyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cbDachhaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cbKlemmsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cboSchienentyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchienentyp As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellsystemTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents comboSchienen As New Galnelio.Controls.ComboBox
    Friend WithEvents comboTraegerProfilArt As New Galnelio.Controls.ComboBox
    Friend WithEvents grpSchienen As New Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labAuslastungSchiene As New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_Ballast As New Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_Befestigungsart As New Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_Dachhaken As New Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_EinheitHakenbelastung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_EinheitSparrenabstand As New Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_Hakenbelastung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_Hakenbild As New Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_Sparrenabstand As New Galnelio.Controls.LabelLanguage
    Friend WithEvents numSonnenEinfallwinkel_grad As New Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents PictureBox_Gestellsystem As New Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox_Haken As New Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox_Modul As New Galnelio.Controls.PictureBox
    Friend WithEvents tb_Winkelmaster As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBox_Ballast As New Galnelio.Controls.TextBox
    Friend WithEvents TextBox_haken_Belastung As New Galnelio.Controls.TextBox
    Friend WithEvents TextBox_Hakenanzahl As New Galnelio.Controls.TextBox
    Friend WithEvents TextBox_Sparrenabstand As New Galnelio.Controls.TextBox
    Friend WithEvents txtAuswahlKlemmeGeklemmt As New Galnelio.Controls.TextBox
    Friend WithEvents ugbAufstaenderung As New Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents ugbReduzierung As New Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents CheckBox_Flachdachmontage As New Galnelio.Controls.CheckBoxLanguage
End Class
