Option Strict On

Imports Galnelio.Artikel

Partial Public Class FrmAuswahlModul
    Inherits FrmBase

#Region "deligate Events"
    ''' <summary>
    ''' Delegate für das Event, das ausgelöst wird, wenn ein PVModul neu selektiert wird.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="p_PVModule"></param>
    Public Delegate Sub PVModulChangedEventHandler(ByVal sender As Object, ByVal p_PVModule As PVModul)
    ''' <summary>
    ''' Delegate für das Event zum Abholen von PV-Modulen.
    ''' </summary>
    ''' <param name="sender">Object, dass das Event ausgelöst hat</param>
    ''' <param name="func"></param>
    Public Delegate Sub PVModuleHolenEventHandler(ByVal sender As Object, ByVal func As schreibeWerte)
    ''' <summary>
    ''' Callback handed to a PVModuleHolenEventHandler; the handler delivers the available modules
    ''' by invoking it with the list, since the handler itself returns nothing.
    ''' </summary>
    Public Delegate Sub schreibeWerte(ByVal p_PVModule As List(Of PVModul))
    ''' <summary>
    ''' Delegate für das Event zum Selektieren eines PVModules.
    ''' </summary>
    ''' <param name="sender">Instance die des Event ausgelöst hat</param>
    ''' <param name="func">Delegate um das Event auszulösen</param>
    Public Delegate Sub PVModuleSelektierenEventHandler(ByVal sender As Object, ByVal func As selektierePVModul)
    ''' <summary>
    ''' Callback handed to a PVModuleSelektierenEventHandler; the handler selects a module by
    ''' invoking it with that PVModul.
    ''' </summary>
    Public Delegate Sub selektierePVModul(ByVal p_PVModule As PVModul)

#End Region

End Class
