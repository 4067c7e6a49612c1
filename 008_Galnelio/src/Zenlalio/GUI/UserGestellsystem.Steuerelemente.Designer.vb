Namespace Zenlalio.GUI
''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystem
    Friend WithEvents cb_GestellsystemMP2 As New Galnelio.Controls.ComboBox
    Friend WithEvents cb_GestellsystemPFmitKlemmt As New Galnelio.Controls.ComboBox
    Friend WithEvents cb_GestellsystemSchraegdachAufdaemmlage As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchraegdachEndklemmen As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchraegdachGrundschienen As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchraegdachMittelklemmen As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchraegdachModultraeger As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox2 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox3 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox4 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBox8 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxAbstand As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxAnordnung As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxAufstaenderung As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxEndklemme As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxGelaendekategorie As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxGelaendekategorieVerfeinerung As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxStaenderabstand As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxVerstaerkt As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxZenlalioEinlagigVerschattungswinkel As New Galnelio.Controls.ComboBox
    Friend WithEvents comboKlemmBautenschutz As New Galnelio.Controls.ComboBox
    Friend WithEvents LabelDachart As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage14 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labelVerfeinerung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDachkonstruktion As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblGestellsystemBeschreibung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSchraegdachBF As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSchraegdachGrundschienen As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSchraegdachModulklemmen As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSchraegdachModultraeger As New Galnelio.Controls.LabelLanguage
    Friend WithEvents picGestellsystem As New Galnelio.Controls.PictureBox
    Friend WithEvents picSchraegdach As New Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents txtReihenabstand As New Galnelio.Controls.TextBox
    Friend WithEvents TextBoxHoehe As New Galnelio.Controls.TextBox
    Friend WithEvents TextBoxEinlagigWind As New Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
End Namespace
