' Declares delegate types nested in the settings form that fix callback signatures for site
' selection, PV module filtering and PV module data exchange. Several Sub signatures take a
' callback of a control's delegate type as their last parameter, so a handler can pass results
' back only by invoking that callback.
Imports Galnelio.Sprache
Imports System.Data.OleDb
Imports Galnelio.Dachzeichnung.Data.Wartungsgang
Imports Galnelio.Helper
Imports Galnelio.Helper.FileSystem
Imports Galnelio.Drucken
Imports Galnelio.GUI.PVGenerator
Imports Galnelio.Standort
Imports Galnelio.Controls

Partial Public Class FrmProgrammSetting
    Inherits FrmBase

#Region "ucStandortAuswahlDefaultStandort"
    ''' <summary>
    ''' Being a Sub, this delegate returns nothing, so the handler can send suppliers back for
    ''' kompletteID only through p_func.
    ''' </summary>
    Public Delegate Sub HoleLieferantVonStandortEventHandler(ByVal sender As Object, ByVal kompletteID As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
    ''' <summary>
    ''' Returns Object, so callers must cast the result themselves.
    ''' </summary>
    Public Delegate Function delegateErmitteleStandortKompletteID(ByVal p_kompletteID As String, ByVal p_lieferant As Galnelio.Standort.Typ.Lieferant) As Object
#End Region

#Region "Modul"

#Region " PVGenerator"
    Public Delegate Sub SchreibePVModuleAufGuiEventHandler(ByVal sender As Object, ByVal p_filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
    Public Delegate Sub LesePVModuleFilterVonProjektProgrammSettingsEventHandler(ByVal sender As Object, ByVal func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte)
    Public Delegate Sub SelektierePVModulAufGuiEventHandler(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
    ''' <summary>
    ''' This signature carries only the filter and no callback.
    ''' </summary>
    Public Delegate Sub speicherPVModuleFilterInProjektEventHandler(ByVal sender As Object, ByVal p_filter As Galnelio.PVGenerator.FilterPVModule)
#End Region

#End Region

#Region "PVModule aus DB in Formulare auslesen"
    ''' <summary>
    ''' This signature matches the one below, but the two delegate types are distinct, so an
    ''' instance of one cannot be assigned to the other without wrapping it.
    ''' </summary>
    Public Delegate Sub LesePVModulDatenVonGuiEventHandler(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
    Public Delegate Sub PVModulChangedDatenVonGuiEventHandler(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
#End Region

End Class
