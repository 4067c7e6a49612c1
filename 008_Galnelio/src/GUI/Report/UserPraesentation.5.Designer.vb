Namespace GUI.Report
Partial Class UserPraesentation
    Inherits Galnelio.UserControl

    Friend WithEvents numErtragsminderung As Galnelio.Controls.NumericUpDown
    Friend WithEvents cbAkkuDiagramme As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbStuecklisteAngebotsschreiben As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents buEigeneAusdruckseite As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnBuildAngebotsAusdruck As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDachNotiz As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buAngebotstext As Galnelio.Controls.ButtonLanguage
    Friend WithEvents numEigeneSeiten As Galnelio.Controls.NumericUpDown
    Friend WithEvents cbEigeneSeiten As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbEEGundNSRUEberpruefung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents numEEGundNSRUEberpruefung As Galnelio.Controls.NumericUpDown
    Friend WithEvents cbElektronischeInformationen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbElektronischesDiagramm As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungALUGrid As Galnelio.Controls.CheckBoxLanguage
End Class
End Namespace
