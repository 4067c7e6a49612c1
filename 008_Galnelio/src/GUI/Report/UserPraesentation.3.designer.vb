Namespace GUI.Report
Partial Class UserPraesentation
    Inherits Galnelio.UserControl

    Friend WithEvents grpStueckliste As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpAuslegung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpWeitereAusdrucke As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents cbACAnschlussplan As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbWirtschaftlichkeitDiagramme As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungVerschattung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents numACAnschlussplan As Galnelio.Controls.NumericUpDown
    Friend WithEvents numStrangverschaltung As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDCSchaltPlan As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAuslegungInfo As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungBemassungAussen As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungBemassung As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungInfobloecke As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungGestellsystem As Galnelio.Controls.NumericUpDown
End Class
End Namespace
