' Declares the delegate signatures that UserAuslegung uses for its events, each passing the sender
' plus the data a handler needs. The schreibeWerte delegate is itself a callback type, handed to
' two of the other handler signatures.
#Region "usings"
Imports Galnelio.Auslegung
Imports System.Windows.Forms
Imports Galnelio.Typ
Imports Galnelio.Formular
Imports Galnelio.Artikel
Imports Galnelio.Forms.Neigung
Imports Galnelio.Main
Imports velterex.dto
Imports Galnelio.CAD
#End Region

Namespace GUI.Auslegung
    ''' <summary>
    ''' Usercontrol in dem die Hauptdialoge von PV-Scout dargestellt werden
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class UserAuslegung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame,
                   Galnelio.Controls.IReloadable
#Region "Delegates"
        ''' <summary>
        ''' Besides the combination, the handler receives a schreibeWerte callback it can invoke to
        ''' write values.
        ''' </summary>
        Public Delegate Sub gruppiereKombinationEventHandler(ByVal sender As Object, ByVal p_obj As Galnelio.Auslegung.Kombination.Data, ByVal func As schreibeWerte)
        Public Delegate Sub schreibeKombinationInProjektEventHandler(ByVal sender As Object, ByVal p_obj As Galnelio.Auslegung.Kombination.Data)
        Public Delegate Sub schreibeProjektWerteAufDieGuiEventHandler(ByVal sender As Object, ByVal func As schreibeWerte)
        ''' <summary>
        ''' Because obj is ByRef, a target may replace the DataList instance itself, and the caller
        ''' then holds the new reference.
        ''' </summary>
        Public Delegate Sub schreibeWerte(ByRef obj As Galnelio.Auslegung.Kombination.DataList, ByVal p_AktuelleKombination As Galnelio.Auslegung.Kombination.Data)
        ''' <summary>
        ''' Adds p_show to the usual sender and EventArgs pair, so one handler serves both states.
        ''' </summary>
        Public Delegate Sub ansichtWechselrichterFilterAendernEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_show As Boolean)
        ''' <summary>
        ''' Carries only the sender, with no EventArgs.
        ''' </summary>
        Public Delegate Sub setStatusMonitorErtragProjekt_kWhEventHandler(ByVal sender As Object)
#End Region

    End Class
End Namespace
