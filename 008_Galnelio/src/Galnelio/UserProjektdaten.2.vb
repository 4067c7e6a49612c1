' Connects the project-data control to the main-frame navigation and reload cycle. Nothing is
' loaded or saved here. setAktiv and ReloadMe raise ProjektDatenHolen with schreibeWerteAufGui as
' callback, SaveMe raises ProjektDatenSchreiben with m_VM, and event handlers do the work.
' setAktiv also adjusts feature-dependent controls, while setDeaktiv hides and resets.
Imports Galnelio.Extensions.Ländercodes
Imports Galnelio.DBAdressen

Namespace Galnelio
Partial Public Class UserProjektdaten
    Inherits Galnelio.UserControl
    Implements Navigation.IControlUserMainFrame, Controls.IReloadable

#Region "Implementation of IControlUserMainFrame"
    Public Function showMenuItemMehrereDaecher() As Boolean Implements Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    Public Sub setAktiv() Implements Navigation.IControlUserMainFrame.setAktiv
        Me.Visible = True
        Me.labProjektname.Select()

        ' The handler receives schreibeWerteAufGui as a delegate, so the controls are filled
        ' whenever the handler invokes it.
        RaiseEvent ProjektDatenHolen(Me, AddressOf schreibeWerteAufGui)

        If Basis.IstBlitzschutzAktiv Then
            Me.upBlitzschutz.Visible = True
        End If

        ' The import button is enabled only when the address database is both active and
        ' available; if either check fails, it is disabled.
        If Basis.IstAdressdatenbankAktiv Then
            If Basis.IstAdressdatenbankVerfuegbar Then
                Me.buImportAnsprechpartner.Enabled = True
            Else
                Me.buImportAnsprechpartner.Enabled = False
            End If
        Else
            Me.buImportAnsprechpartner.Enabled = False
        End If

        Me.tbZuschlag.Visible = Basis.IstZuschlagAktiv
    End Sub

    Public Sub setDeaktiv() Implements Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
        ' Controls are reset after hiding; values come back through the load event on the next
        ' setAktiv.
        Me.ResetControls()
    End Sub

    Public Function allowToNavigate() As Boolean Implements Navigation.IControlUserMainFrame.allowToNavigate
        'leeraufruf, muss was stehen
        Return True
    End Function

    Public Sub ResetMe() Implements Controls.IReloadable.ResetMe
    End Sub

    Public Function getDescription() As Controls.StatusMonitor.Message Implements Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCPROJEKTDATEN
    End Function
#End Region

#Region "Implementation of IReloadable"
    Public Sub ReloadMe() Implements Controls.IReloadable.ReloadMe
        RaiseEvent ProjektDatenHolen(Me, AddressOf schreibeWerteAufGui)
    End Sub
#End Region

    Public Sub SaveMe() Implements Controls.IReloadable.SaveMe
        ' m_VM is passed to the handler as it stands.
        RaiseEvent ProjektDatenSchreiben(Me, m_VM)
    End Sub

End Class
End Namespace
