' Lets the string wiring menu control answer the main frame's interface queries and switch itself
' on or off, disabling the string and cable view items when activated.
Imports System.Drawing.Drawing2D
Imports Galnelio.Navigation
Imports Galnelio.Formulare
Imports Galnelio.Controls

Imports Galnelio.CAD
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Sprache
Imports Galnelio.Typ

Imports Galnelio.Druck
Imports Galnelio.Serialisation
Imports Galnelio.Helper

Namespace GUI.Auslegung


Partial Public Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame

#Region "Properties"



    ''' <summary>
    ''' Always False for this control, whatever its state.
    ''' </summary>
    Function showMenuItemMehrereDaecher() As Boolean Implements IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' Never blocks navigation away from this control.
    ''' </summary>
    Function allowToNavigate() As Boolean Implements IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Sub setAktiv() Implements IControlUserMainFrame.setAktiv
        Me.Enabled = True

        ' Both view items get False on every activation; setDeaktiv never passes them back.
        EnableMenuItem(Me.menuItemStrangansicht, False)
        EnableMenuItem(Me.menuItemKabelansicht, False)
    End Sub

    Public Sub setDeaktiv() Implements IControlUserMainFrame.setDeaktiv
        Me.Enabled = False
    End Sub

#End Region

#Region "Events"

#End Region

End Class
End Namespace
