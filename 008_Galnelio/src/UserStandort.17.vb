' Declares the delegate signatures used for events and callbacks by the user control, which
' derives from Galnelio.UserControl; no fields or method bodies appear here. Many of these
' signatures include a callback delegate parameter, so a handler can send results back into the
' control by invoking it instead of returning a value.
Imports GalneLio
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ
Imports Galnelio.Verschattung
Imports Galnelio.Winkel
Imports Galnelio.Controls
Imports Galnelio.Berechnung

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' The handler gets a delegateSchreibeWerte so that it can push the updated Projekt back after
    ''' handling the category change.
    ''' </summary>
    Public Delegate Sub GelaendeKategorieChangedEventHandler(ByVal sender As Object, ByVal p_Gelaendekategorie As Gelaendekategorie, ByVal p_func As delegateSchreibeWerte)
    Public Delegate Sub HoleLieferantVonStandortEventHandler(ByVal sender As Object, ByVal kompletteID As String, ByVal p_func As UserStandortAuswahl.delegateFillLieferanten)
    ''' <summary>
    ''' This one and StadtabstandChangedEventHandler have no sender parameter, unlike most of the
    ''' others here, so a handler cannot tell which control raised them.
    ''' </summary>
    Public Delegate Sub KuestenabstandChangedEventHandler(ByVal p_Value As Double)
    Public Delegate Sub LasteingabeChangedEventHandler(ByVal sender As Object, ByVal p_Value As Boolean, ByVal p_Wind As Double, ByVal p_Schnee As Double)
    Public Delegate Sub LieferantChangedEventHandler(ByVal sender As Object, ByVal kompletteID As String, ByVal land As String, ByVal p_lieferant As Lieferant, ByVal func As delegateSchreibeWerte, ByVal pManuelleLasteingabe As Boolean)
    Public Delegate Sub OrtChangedEventHandler(ByVal sender As Object, ByVal kompletteID As String, ByVal func As delegateSchreibeWerte, ByVal land As String, ByVal p_func As UserStandortAuswahl.delegateFillLieferanten)
    Public Delegate Sub SchneelastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Schneelastzone As Schneelastzone, ByVal p_func As delegateSchreibeWerte)
    Public Delegate Sub StadtabstandChangedEventHandler(ByVal p_Value As Double)
    ''' <summary>
    ''' Request side of the HNN exchange: the handler answers by invoking the passed setter rather
    ''' than returning a value.
    ''' </summary>
    Public Delegate Sub StandortHoleBenutzerHNNEventHandler(ByVal sender As Object, ByVal func As setzeBenutzerHNNUserStandorteDiagramm)
    Public Delegate Sub StandortSchreibeBenutzerHNNEventHandler(ByVal sender As Object, ByVal p_HNN As Decimal)
    Public Delegate Sub StandortSetzeLandUndOrtEventHandler(ByVal sender As Object, ByVal e As EventArgs, ByVal p_land As String, ByVal p_ort As String, ByVal p_lieferant As String)
    Public Delegate Sub StandortSetzeZurueckBenutzerHNNEventHandler(ByVal sender As Object)
    Public Delegate Sub StandortdatenHolenEventHandler(ByVal sender As Object, ByVal func As delegateSchreibeWerte)
    Public Delegate Sub TieflandChangedEventHandler(ByVal sender As Object, ByVal p_Value As Boolean)
    Public Delegate Sub WindlastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Windlastzone As Windlastzone, ByVal p_func As delegateSchreibeWerte)
    ''' <summary>
    ''' The Boolean travels alongside the Projekt so each caller decides whether the combo boxes are
    ''' refilled.
    ''' </summary>
    Public Delegate Sub delegateSchreibeWerte(ByVal p_Projekt As Projekt, ByVal p_refreshComboBox As Boolean)
    ''' <summary>
    ''' ByRef lets a handler set the flag that the raiser reads after the call. With several
    ''' handlers attached, the raiser sees the value written by the last one.
    ''' </summary>
    Public Delegate Sub isOnLoadingEventHandler(ByRef p_Value As Boolean)
    Public Delegate Sub setzeBenutzerHNNUserStandorteDiagramm(ByVal p_HNN As Decimal)
    ''' <summary>
    ''' The signature does not fix the array length; the caller and receiver must agree on it.
    ''' </summary>
    Public Delegate Sub setzeWerteAufUserStandorteDiagramm(ByVal val As Decimal())

End Class
