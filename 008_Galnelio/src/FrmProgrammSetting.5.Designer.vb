Partial Class FrmProgrammSetting
    Inherits FrmBase

    Private WithEvents panDummyTop As Galnelio.Controls.GroupBoxLanguage
End Class
