Namespace GUI.Report
Partial Class UserPraesentation
    Inherits Galnelio.UserControl

    Friend WithEvents numDachzeichnungBemassungKettenmass As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungBemassungInnen As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungVerschattung As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachzeichnungPVGenerator As Galnelio.Controls.NumericUpDown
    Friend WithEvents numProjektUebersicht As Galnelio.Controls.NumericUpDown
    Friend WithEvents numIPadProjektdatenUebersicht As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAkkuDiagramme As Galnelio.Controls.NumericUpDown
    Friend WithEvents numWirtschaftlichkeitFinanzplan As Galnelio.Controls.NumericUpDown
    Friend WithEvents numWirtschaftlichkeitErfolgsplan As Galnelio.Controls.NumericUpDown
    Friend WithEvents numWirtschaftlichkeitDiagramme As Galnelio.Controls.NumericUpDown
    Friend WithEvents numWirtschaftlichkeitLiqiditaetsplan As Galnelio.Controls.NumericUpDown
    Friend WithEvents numWirtschaftlichkeitEingabeprotokoll As Galnelio.Controls.NumericUpDown
    Friend WithEvents numStuecklisteMaterialliste As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAntragBundesnetzagentur As Galnelio.Controls.NumericUpDown
End Class
End Namespace
