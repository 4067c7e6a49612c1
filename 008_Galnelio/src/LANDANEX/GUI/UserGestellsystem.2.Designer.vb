Namespace LANDANEX.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents cbHolzschraube As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbGrundTragerkurzVerwenden As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbModulTragerkurzVerwenden As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labBefestigungsmittel As New Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As New Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As New Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As New Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents comboHolzschraube As Galnelio.Controls.ComboBox
    Friend WithEvents picLogo As Galnelio.Controls.PictureBox
    Friend WithEvents comboAustaenderungsWinkel_Grad As New Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labEinheitAufstaenderungswinkel_Grad As New Galnelio.Controls.LabelLanguage
    Friend WithEvents picBefestigerKMDS6X25 As New Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerMR0130b As New Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerMR0200 As New Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerTR1005 As New Galnelio.Controls.PictureBox
    Friend WithEvents picGestellTR3340bUndMR3450b As New Galnelio.Controls.PictureBox
    Friend WithEvents picGestellMR3450b2x As New Galnelio.Controls.PictureBox
    Friend WithEvents picGestellMR3450b As New Galnelio.Controls.PictureBox
    Friend WithEvents picGestellTR3340b As New Galnelio.Controls.PictureBox
    Friend WithEvents picBefestigerFlachdach As New Galnelio.Controls.PictureBox
    Friend WithEvents picGestellFlachdach As New Galnelio.Controls.PictureBox
End Class
End Namespace
