Imports System.Resources
Imports GUI
Imports Galnelio
Namespace GUI.Auslegung
Partial Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Deklarationen"

    Private WithEvents splitNachverschalten As System.Windows.Forms.SplitContainer
    Private WithEvents grpKombinationInfoAngepasst As Galnelio.Controls.GroupBoxLanguage
    Private WithEvents grpKombinationInfoProjekt As Galnelio.Controls.GroupBoxLanguage
    Private WithEvents lblAngepasstPhasenschieflast As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents lblMPPIndex As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents lblMppInfoSpannungMaxTemp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents lblMppInfoLeerlaufspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents lblMppInfoStromMaxTemp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents lblMppInfoSpannungMinTemp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents lblLeistungsverhaeltnisVerschaltung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents lvVerschaltung As Galnelio.Controls.ListView
    Private WithEvents btnDelete As Galnelio.Controls.ButtonLanguage
    Private WithEvents btnNew As Galnelio.Controls.ButtonLanguage
    Private WithEvents lvMppTracker As Galnelio.Controls.ListView
    Private WithEvents lblGewaehlteVerschaltung As Galnelio.Controls.LabelLanguage
    Private WithEvents btnKlappProj As Galnelio.Controls.ButtonLanguage
    Private WithEvents btnKlappNV As Galnelio.Controls.ButtonLanguage
    Private WithEvents pnlVerschaltung As System.Windows.Forms.Panel
    Private WithEvents pnlHauptVerschaltung As System.Windows.Forms.Panel
    Private WithEvents LabelDifferenzModultext2 As Galnelio.Controls.LabelLanguage
#End Region

End Class
End Namespace
