Namespace Galnelio

Partial Class UserStandort
    Inherits Galnelio.UserControl

    Friend WithEvents pSchneelastzonenkarteTR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteTR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteAT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteAT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteCH As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteCH As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteLI As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteLI As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteBE As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteBE As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteNL As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteNL As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteSK As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteSK As Galnelio.Controls.PanelWithPictureBoxLanguage
End Class

End Namespace
