Namespace GUI.Report
Partial Public Class UserPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Friend WithEvents cbDachzeichnungObrotorAbheben As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungAbheben As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungFixZ As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents numDachzeichnungALUGrid As Galnelio.Controls.NumericUpDown
    Friend WithEvents cbDachzeichnungZenlalioInfo As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents numDachzeichnungZenlalioInfo As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungFixZ As Galnelio.Controls.NumericUpDown
    Friend WithEvents numElektronischesDiagramm As Galnelio.Controls.NumericUpDown
    Friend WithEvents numElektronischeInformationen As Galnelio.Controls.NumericUpDown
    Friend WithEvents buShowHideOptionaleAusdrucke As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buZeitschritteExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buPrintToPdf As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_Export_Ertrag_ALVAVEL As Galnelio.Controls.ButtonLanguage
    Friend WithEvents numStuecklisteMateriallisteMitPreise As Galnelio.Controls.NumericUpDown
End Class
End Namespace
