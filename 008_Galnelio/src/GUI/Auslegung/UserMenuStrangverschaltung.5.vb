' Gives the main-frame navigation interface a fixed status-monitor description message for this
' user menu control.
Namespace GUI.Auslegung
Partial Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    
    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        ' Every call returns this same constant, whatever the control's state.
        Return Galnelio.Controls.StatusMonitor.Message.DESCDACHZEICHNUNG
    End Function
    
End Class
End Namespace
