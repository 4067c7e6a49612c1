''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemRALLATIX
    Friend WithEvents cb_Vorderseite As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbAusrichtung As Galnelio.Controls.ComboBox
    Friend WithEvents cbBodenversieglung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbDachform As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbGestellsystemTyp As Galnelio.Controls.ComboBox
    Friend WithEvents cbNeigung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbOrientierung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbOrientierungBO As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbQuerneigung As Galnelio.Controls.ComboBox
    Friend WithEvents cbVerzinkung As Galnelio.Controls.ComboBox
    Friend WithEvents CmbBasisprofil As New Galnelio.Controls.ComboBox
    Friend WithEvents CmbDachhaken As New Galnelio.Controls.ComboBox
    Friend WithEvents CmbKlemmsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents CmbSchiene As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBox_Klempe As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBoxBefestigungSchraubenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBoxBefestigungTraegerartGt As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBoxBefestigungTraegerartMt As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBoxDacheindeckung As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBoxMontagesystem As New Galnelio.Controls.ComboBox
    Friend WithEvents DicDacheindeckung As New Galnelio.Controls.ComboBox
    Friend WithEvents DiGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents gbBasic As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labKlemmeBeschreibung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lAusrichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblBefestigungSchraubenlaenge As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lDachform As Galnelio.Controls.LabelLanguage
    Friend WithEvents lGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents lHoehe As Galnelio.Controls.LabelLanguage
    Friend WithEvents lModulwinkel As Galnelio.Controls.LabelLanguage
    Friend WithEvents lNeigung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lNeigungDF As Galnelio.Controls.LabelLanguage
    Friend WithEvents lNeigungEinheit As System.Windows.Forms.Label
    Friend WithEvents lOrientierung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lOrientierungBO As Galnelio.Controls.LabelLanguage
    Friend WithEvents lQuerneigung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lVerzinkung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lWindlast As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents nudNeigung As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents pbAusrichtung As Galnelio.Controls.PictureBox
    Friend WithEvents pbGestellsystemTyp As Galnelio.Controls.PictureBox
    Friend WithEvents pbGrundSchiene As New Galnelio.Controls.PictureBox
    Friend WithEvents pbHoehe As Galnelio.Controls.PictureBox
    Friend WithEvents pbTraegerSchiene As New Galnelio.Controls.PictureBox
    Friend WithEvents pbVerzinkung As Galnelio.Controls.PictureBox
    Friend WithEvents tbMontagesystemAnstellwinkel As New Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
