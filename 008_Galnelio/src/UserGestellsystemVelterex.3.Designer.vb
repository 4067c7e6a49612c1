Partial Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl

    Friend WithEvents comboWelvivik As Galnelio.Controls.ComboBox
    Friend WithEvents lblKlemmenfarbe As Galnelio.Controls.LabelLanguage

End Class
