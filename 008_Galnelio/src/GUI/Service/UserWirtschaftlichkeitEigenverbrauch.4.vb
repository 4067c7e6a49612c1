' Adds a nested delegate type for a checked-change handler to this partial user control class.
Imports Galnelio.Wirtschaftlichkeit

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitEigenverbrauch
    Inherits System.Windows.Forms.UserControl
    Implements Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Its signature matches the standard EventHandler, so ordinary event handler methods can be
    ''' bound to it.
    ''' </summary>
    Public Delegate Sub Direktverbrauch_CheckedChangedEventHandler(sender As Object, e As EventArgs)

End Class
End Namespace
