Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl

    Friend WithEvents cbHerstellerPVSpeicher As System.Windows.Forms.CheckBox
    Friend WithEvents lvHersteller As Galnelio.Controls.ListView
    Friend WithEvents btn_FilterReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btn_FilterAnwenden As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btn_FilterSpeichern As Galnelio.Controls.ButtonLanguage
End Class
End Namespace
