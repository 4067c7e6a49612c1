''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemRALLATIX
    Friend WithEvents cb_Vorderseite As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labKlemmeBeschreibung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents pbGrundSchiene As New Galnelio.Controls.PictureBox
    Friend WithEvents pbTraegerSchiene As New Galnelio.Controls.PictureBox
    Friend WithEvents tbMontagesystemAnstellwinkel As New Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
