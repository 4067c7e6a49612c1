''' <summary>
''' Die Projektdatenmaske als Schritt der Navigation, wie die zweite Fassung der Maske
''' (Galnelio/UserProjektdaten.2.vb) es tut: beim Zeigen holt sie die Projektdaten über
''' ProjektDatenHolen, beim Speichern und beim Verlassen (wie die Kundendatenmaske) gibt sie sie über
''' ProjektDatenSchreiben ab.
''' </summary>
Partial Class UserProjektdaten

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Me.Visible = True
        RaiseEvent ProjektDatenHolen(Me, AddressOf schreibeWerteAufGui)
    End Sub

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
        Me.SaveMe()
    End Sub

    ''' <summary>Das Verlassen der Maske wird nie verhindert.</summary>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCPROJEKTDATEN
    End Function

    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        RaiseEvent ProjektDatenHolen(Me, AddressOf schreibeWerteAufGui)
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        RaiseEvent ProjektDatenSchreiben(Me, Me.getProjektdaten())
    End Sub

End Class
