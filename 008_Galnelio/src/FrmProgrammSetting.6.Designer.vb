Partial Class FrmProgrammSetting
    Inherits FrmBase

End Class
