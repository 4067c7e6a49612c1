''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemLanvotra
    Friend WithEvents chkReservekraftBerechnung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxHorizontalschnitt As New Galnelio.Controls.CheckBoxLanguage
End Class
