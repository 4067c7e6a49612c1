''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemMiveTro
    Friend WithEvents cbBautenschutz As New Galnelio.Controls.ComboBox
    Friend WithEvents cbBefestigung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbGestellBelegung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchrauben As New Galnelio.Controls.ComboBox
    Friend WithEvents chkBautenschutz As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkSonderbefestigung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents gbAufstaenderung As New Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents nudAnstellwinkel As New Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents txtAufstaenderung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
