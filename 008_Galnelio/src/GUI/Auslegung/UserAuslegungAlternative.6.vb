' Declares four delegate types for this partial class, each marked Shadows so that any same-named
' member inherited from UserAuslegung is hidden within it.
Option Strict On

Imports Galnelio.Wetterdaten

Imports Galnelio.Datenbank
Imports Galnelio.Lizenz
Imports Galnelio.Shading
Imports Galnelio.Sprache
Imports Galnelio.Berechnung
Imports Galnelio.Plankopf
Imports Galnelio.Helper
Imports Galnelio.Lastberechnung
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Kombination

Imports Galnelio.Kabelverbindung

Namespace GUI.Auslegung

Partial Public Class UserAuslegungAlternative
    Inherits UserAuslegung

#Region "Delegate"

    Public Shadows Delegate Sub schreibeKombinationInProjektEventHandler(ByVal sender As Object, ByVal p_obj As Kombination.Data)


    ''' <summary>
    ''' The parameter takes the base class delegate UserAuslegung.schreibeWerte, not the shadowing
    ''' schreibeWerte declared below.
    ''' </summary>
    Public Shadows Delegate Sub schreibeProjektWerteAufDieGuiEventHandler(ByVal sender As Object, ByVal func As UserAuslegung.schreibeWerte)


    ''' <summary>
    ''' obj is passed ByRef, so a handler may replace the list the caller holds.
    ''' </summary>
    Public Shadows Delegate Sub schreibeWerte(ByRef obj As Kombination.DataList, ByVal p_AktuelleKombination As Kombination.Data)


    Public Shadows Delegate Sub setStatusMonitorErtragProjekt_kWhEventHandler(ByVal sender As Object)

#End Region

End Class

End Namespace
