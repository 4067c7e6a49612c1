' Part of a user control that implements the main-frame navigation and reload interfaces, and
' answers one menu query here.
Namespace GUI.PVGenerator
Public Partial Class UserFilterPVModule
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        ' Constant False, independent of any state of this control.
        Return False
    End Function
End Class
End Namespace
