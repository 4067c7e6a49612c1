''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemWelvotiaGarleren
    Friend WithEvents cbOberflaeche As New Galnelio.Controls.ComboBox
    Friend WithEvents cbVerblechungSeitlich As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents coTraufschuerze As New Galnelio.Controls.ComboBox
    Friend WithEvents coTraufSchuerzenZuschnitten As New Galnelio.Controls.ComboBox
    Friend WithEvents lbBefestigung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lbGarlerenHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lbVerblechung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents nudLattenabstand As New Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents nudSchindelverschnitt As New Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents nudUeberdeckung As New Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents pnlVerblechung As New Galnelio.Controls.Panel
    Friend WithEvents rbBefestigungAlternativ As New System.Windows.Forms.RadioButton
    Friend WithEvents rbBefestigungStandard As New System.Windows.Forms.RadioButton
    Friend WithEvents txtAbstandOben As New Galnelio.Controls.TextBox
    Friend WithEvents txtAbstandSeitlich As New Galnelio.Controls.TextBox
    Friend WithEvents txtAbstandUnten As New Galnelio.Controls.TextBox
    Friend WithEvents txtEindeckungsHoehe As New Galnelio.Controls.TextBox
End Class
