Namespace GUI.Auslegung
    Partial Public Class UserFilterWechselrichter

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Der Filter im Reiter des Hauptfensters (FrmMain.ansichtWechselrichterFilterAendern).
        ''' </summary>
        Public Sub New(ByVal p_FrmMain As FrmMain)
            Me.New()
        End Sub

        ''' <summary>
        ''' Füllt die Auswahllisten und lädt die Einstellungen; läuft, nachdem der Filter seinen
        ''' Platz im Hauptfenster hat.
        ''' </summary>
        Public Sub SimpleInit()
            init()
        End Sub

        ''' <summary>Der Filter gilt für das ganze Projekt, nicht je Dach.</summary>
        Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
            Return False
        End Function

    End Class
End Namespace
