Partial Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Friend WithEvents chartLastgang As Infragistics.Win.UltraWinChart.UltraChart
End Class
