Namespace GUI.Report
Partial Class UserPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Friend WithEvents cbWirtschaftlichkeitLiqiditaetsplan As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungInfobloecke As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungBemassungKettenmass As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbErtragsminderung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbStrangverschaltung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungBemassungAussen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungBemassung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungBemassungInnen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDCSchaltPlan As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboDatum As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labDatum As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbAntragBundesnetzagentur As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents grpZusammenfassung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpPVGenerator As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpWirtschaftlichkeit As Galnelio.Controls.GroupBoxLanguage
End Class
End Namespace
