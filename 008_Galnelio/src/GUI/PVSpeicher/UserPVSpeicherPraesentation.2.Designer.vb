Imports Galnelio.Windows

Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherPraesentation
    Inherits Galnelio.UserControl

    Friend WithEvents btnJahresuebersicht As Galnelio.Controls.ButtonLanguage
    Friend WithEvents dtpLastgangTag As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnZurueck As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnVorwaerts As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tlpPictureSave As System.Windows.Forms.TableLayoutPanel
End Class
End Namespace
