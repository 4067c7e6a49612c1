''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemCalnovia
    Friend WithEvents chkAlugrid100Option As New Galnelio.Controls.ComboBox
    Friend WithEvents chkAlugridOption As New Galnelio.Controls.ComboBox
    Friend WithEvents lblAlugrid100Beschreibung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAlugrid100Titel As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAlugridBeschreibung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAlugridTitel As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblGestellsystemTypHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents picGestellsystemTyp As New Galnelio.Controls.PictureBox
    Friend WithEvents pnlAlugrid As New Galnelio.Controls.Panel
    Friend WithEvents pnlAlugrid100 As New Galnelio.Controls.Panel
    Friend WithEvents pnlAlugrid100Plus As New Galnelio.Controls.Panel
    Friend WithEvents pnlAlugridPlus As New Galnelio.Controls.Panel
    Friend WithEvents pnlAlugridZusatz As New Galnelio.Controls.Panel
    Friend WithEvents pnlBefestigung As New Galnelio.Controls.Panel
    Friend WithEvents pnlFixZ As New Galnelio.Controls.Panel
    Friend WithEvents pnlGestellsystemBauform As New Galnelio.Controls.Panel
    Friend WithEvents pnlStandard As New Galnelio.Controls.Panel
End Class
