' Declares the delegate signatures this partial user control uses for its events: notices when
' print options change, requests to start printing or related editors, and callbacks through which
' handlers answer by writing ByRef flags or calling a supplied writer.
#Region "Imports"

Imports Galnelio.Dachzeichnung
Imports System.Windows.Forms
Imports Galnelio.Typ
Imports ReportPrintingFramework.ReportPrintingFramework
Imports Galnelio.Berechnung.Elektro

#End Region ' Imports

Namespace GUI.Report

Partial Public Class UserPraesentation
    Inherits Galnelio.UserControl

#Region "Ereignis-Delegaten"
    ''' <summary>
    ''' These notification signatures pass the sender first and then either the changed value or
    ''' plain EventArgs; none of them hands a result back to the raiser.
    ''' </summary>
    Public Delegate Sub eventDatumsTypFuerAusdruckeChangedEventHandler(ByVal p_sender As Object, ByVal p_DatumsTyp As Galnelio.Typ.ArtenVonDatum)
    Public Delegate Sub eventDruckAuswahlChangedEventHandler(ByVal p_sender As Object, ByVal p_WasIstZuDrucken As DruckAuswahl.enumWasIstZuDrucken, ByVal p_checked As Boolean)
    Public Delegate Sub eventSetMultipageanzahlenEventHandler(ByVal p_sender As Object, ByVal p_DictAnzahl As Dictionary(Of Integer, Integer))
    Public Delegate Sub eventStarteAngebotstextEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventStarteAusdruckEventHandler(ByVal p_sender As Object, ByVal p_Vorschau As Boolean)
    Public Delegate Sub eventStarteDachNotizenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventStarteEigeneSeitenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventStarteErweiterungEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
#End Region

#Region "Delegaten"

    ''' <summary>
    ''' This is the writer callback: whoever holds it pushes a print selection and a date kind back,
    ''' and it reaches handlers through eventWerteLadenEventHandler.
    ''' </summary>
    Public Delegate Sub delegateSchreibeWerte(ByVal p_DruckAuswahl As DruckAuswahl, ByVal p_DruckeTypDatumFuerAusdrucke As Galnelio.Typ.ArtenVonDatum)
    ''' <summary>
    ''' Each ByRef flag is set by the handler to tell the raiser which of the ten printouts may be
    ''' offered; with several handlers all share the same variables, so the last assignment wins.
    ''' </summary>
    Public Delegate Sub eventTestWasIstErlaubtZuDruckenEventHandler(ByVal p_sender As Object, ByRef r_AusdruckAuslegungMoeglich As Boolean, ByRef r_AusdruckACAnschlussplanMoeglich As Boolean, ByRef r_AusdruckDachzeichnungMoeglich As Boolean, ByRef r_AusdruckDachinformationenMoeglich As Boolean, ByRef r_AusdruckDachzeichnungVerschattungMoeglich As Boolean, ByRef r_AusdruckStuecklisteMoeglich As Boolean, ByRef r_AusdruckWirtschaftlichkeitMoeglich As Boolean, ByRef r_AusdruckEigeneSeiten As Boolean, ByRef r_AusdruckAkkuDiagramme As Boolean, ByRef r_AusdruckIPadProjektdatenMoeglich As Boolean)
    Public Delegate Sub eventWerteLadenEventHandler(ByVal p_sender As Object, ByVal p_func As delegateSchreibeWerte)
    ''' <summary>
    ''' p_tester is ByRef so that a handler can report back to the raiser.
    ''' </summary>
    Public Delegate Sub testErweiterungenVorhandenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByRef p_tester As Boolean)

#End Region

End Class

End Namespace 'completely processed namespace GUI.Report
