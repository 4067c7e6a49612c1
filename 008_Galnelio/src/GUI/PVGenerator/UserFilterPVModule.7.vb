' Declares the delegate signatures this partial user control uses for its events and callbacks.
' The handler for loading settings receives a schreibeWerte callback, which it can invoke to
' deliver data back to the control.
Imports Galnelio.PVGenerator

Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule
   Inherits Galnelio.UserControl
   Implements Galnelio.Navigation.IControlUserMainFrame
   Implements Galnelio.Controls.IReloadable

   ''' <summary>
   ''' Handlers get the current filter and a schreibeWerte callback they can invoke to return
   ''' modules, the filter list and a name.
   ''' </summary>
   Public Delegate Sub FilterPVModuleEinstellungenHolenEventHandler(sender As Object, aktuellerFilter As FilterPVModule, func As schreibeWerte)

   Public Delegate Sub FilterPVModuleEinstellungenSpeichernEventHandler(sender As Object, p_value As FilterPVModule, p_listFilter As FilterPVModulListe)

   Public Delegate Sub FilterPVModuleVorsotierenEventHandler(sender As Object, p_FilterPVModule As FilterPVModule)

   ''' <summary>
   ''' p_combo is ByRef, so a handler may replace the combo box instance the caller holds, not just
   ''' alter its items.
   ''' </summary>
   Public Delegate Sub ModulHerstellerChangedEventHandler(sender As Object, ByRef p_combo As Galnelio.Controls.ComboBox, p_FilterPVModule As FilterPVModule, p_Hersteller As String)

   Public Delegate Sub PVModulUebernehmenEventHandler(sender As Object, p_value As Galnelio.Artikel.PVModul)

   ''' <summary>
   ''' p_tester is ByRef, letting the handler write its answer back to whoever raised the event.
   ''' </summary>
   Public Delegate Sub SindBenutzerPVModuleVorhandenEventHandler(sender As Object, e As EventArgs, ByRef p_tester As Boolean)

   ''' <summary>
   ''' Carries both a working and an original module array, plus a flag saying whether the filter is
   ''' in use.
   ''' </summary>
   Public Delegate Sub schreibeWerte(p_FilterPVModule As FilterPVModule, p_arrPVModul As Galnelio.Artikel.PVModul(), p_arrPVModulOriginal As Galnelio.Artikel.PVModul(), p_ListePVModulFilter As FilterPVModulListe, p_useFilterPVModule As Boolean, p_filterName As String)

   Public Delegate Sub setzeModule(p_arrPVMoudle As Galnelio.Artikel.PVModul())

End Class
End Namespace
