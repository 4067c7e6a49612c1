''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemLanvotra
    Friend WithEvents chkReservekraftBerechnung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cmbBefestigung As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbEinlagig As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbHaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbKlemmenEinlagig As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbZweilagig As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBefestigungsmittel As New Galnelio.Controls.ComboBox
    Friend WithEvents comboDBHaken As New Galnelio.Controls.ComboBox
    Friend WithEvents comboKlemmsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents comboSchienentyp As New Galnelio.Controls.ComboBox
    Friend WithEvents comboSchienentypAuflast As New Galnelio.Controls.ComboBox
    Friend WithEvents dd_gestellTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents lblHaken As New Galnelio.Controls.LabelLanguage
    Friend WithEvents CheckBoxHorizontalschnitt As New Galnelio.Controls.CheckBoxLanguage
End Class
