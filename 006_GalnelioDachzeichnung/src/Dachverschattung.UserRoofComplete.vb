Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Statik Events"

#End Region

#Region "Events Module und Gestellsystem platzieren & berechnen"

#End Region

#Region "Linke Toolbar"
#End Region

#Region "Neue Ebenen"
#End Region

#Region "Hintergrund Modulfeld"
#End Region

#Region "Ballastierung"
#End Region

End Class
