Namespace GUI.Report
Partial Class UserPraesentation
    Inherits Galnelio.UserControl

    Friend WithEvents Panel1 As Galnelio.Controls.PanelWithPictureBox
    Private WithEvents buErweiterungen As Galnelio.Controls.ButtonLanguage
    Public grpOptionale As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents cbStuecklisteMateriallisteMitPreise As Galnelio.Controls.CheckBoxLanguage
    Public grpZeichnungen As Galnelio.Controls.GroupBoxLanguage
End Class
End Namespace
