Namespace LANDANEX.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents cbHolzschraube As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbGrundTragerkurzVerwenden As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbModulTragerkurzVerwenden As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents comboHolzschraube As Galnelio.Controls.ComboBox
    Friend WithEvents picLogo As Galnelio.Controls.PictureBox
    Friend WithEvents comboAustaenderungsWinkel_Grad As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labEinheitAufstaenderungswinkel_Grad As Galnelio.Controls.LabelLanguage
    Friend WithEvents picBefestigerKMDS6X25 As Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerMR0130b As Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerMR0200 As Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerTR1005 As Galnelio.Controls.PictureBox
    Friend WithEvents picGestellTR3340bUndMR3450b As Galnelio.Controls.PictureBox
    Friend WithEvents picGestellMR3450b2x As Galnelio.Controls.PictureBox
    Friend WithEvents picGestellMR3450b As Galnelio.Controls.PictureBox
    Friend WithEvents picGestellTR3340b As Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerFlachdach As Galnelio.Controls.PictureBox
    Friend WithEvents picGestellFlachdach As Galnelio.Controls.PictureBox
End Class
End Namespace
