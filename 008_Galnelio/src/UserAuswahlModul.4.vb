#Region " Imports "

Imports GUI.PVGenerator, Galnelio, Galnelio.Artikel, Galnelio.Helper
Imports System.Xml.Serialization

#End Region ' Imports

Partial Public Class UserAuswahlModul
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

#Region " Members "

    ''' <summary>
    ''' Event zum schreiben der Werte 
    ''' </summary>
    ''' <param name="p_PVModule">List mit den PVModulen</param>
    ''' <remarks></remarks>
    Public Delegate Sub schreibeWerte(ByVal p_PVModule As List(Of PVModul))

    ''' <summary>
    ''' enthält den aktivierten PVModulen
    ''' </summary>
    ''' <param name="p_PVModule">das aktivierte PVModul</param>
    ''' <remarks></remarks>
    Public Delegate Sub selektierePVModul(ByVal p_PVModule As PVModul)

    ''' <summary>
    ''' Event um den User zu benachrichtigen dass ein anderes Modul selektiert wurde
    ''' </summary>
    ''' <param name="sender">Objekt, von dem das Event kommt</param>
    ''' <param name="p_PVModule">Welches Modul selektiert wurde</param>
    ''' <remarks></remarks>
    Public Delegate Sub PVModulChangedEventHandler(ByVal sender As Object, ByVal p_PVModule As PVModul)

    ''' <summary>
    ''' Event zum holen der Werte 
    ''' </summary>
    ''' <param name="sender">Objekt, von dem das Event kommt</param>
    ''' <param name="func">Funktionspointer</param>
    ''' <remarks></remarks>
    Public Delegate Sub PVModuleHolenEventHandler(ByVal sender As Object, ByVal func As schreibeWerte)

    ''' <summary>
    ''' Event um ein Objekt aus der Liste auszuwählen
    ''' </summary>
    ''' <param name="sender">Objekt, von dem das Event kommt</param>
    ''' <param name="func">Funktionspointer</param>
    ''' <remarks></remarks>
    Public Delegate Sub PVModuleSelektierenEventHandler(ByVal sender As Object, ByVal func As selektierePVModul)

    ''' <summary>
    ''' Zähler für durchlaufene Paintroutine
    ''' </summary>
    ''' <remarks></remarks>
    Private p_count As Integer

#End Region ' Members

End Class
