Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherAlternativen
    Inherits GUI.PVSpeicher.UserPVSpeicherErgebnis
    Implements Galnelio.Navigation.IControlUserMainFrame

    Friend WithEvents grpUebersicht As Galnelio.Controls.GroupBoxLanguage

End Class
End Namespace
