' Part of a form derived from FrmDatabase that holds the state for editing PVModul objects: two
' module lists, the module being edited, a default module, tolerance values and context menus for
' value fields, plus an event for saving a module list. The Dispose override frees the designer's
' component container before the base form cleans up.
Imports Galnelio.Artikel
Imports Galnelio.Web
Imports Galnelio.Controls

Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPVModule
    Inherits FrmDatabase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    'Die Prozedur "Dispose" zum Bereinigen der Komponentenliste überschreiben.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose; when disposing is False, managed
        ' components are left alone.
        If disposing Then
            ' components stays Nothing when the designer created no components, so this check
            ' avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so FrmDatabase always gets to free
        ' its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.


#Region "Member"


    Private m_toString As FrmMain.delegateLanguageString
    Private m_ToolTipsEin As Boolean
    Private m_PVModuleListBenutzer As List(Of Galnelio.Artikel.PVModul)
    Private m_PVModuleListMelvaTo As List(Of Galnelio.Artikel.PVModul)
    Private m_aktuelzuEditierendesPvModul As Galnelio.Artikel.PVModul
    Private m_defaultModul As Galnelio.Artikel.PVModul
    Private m_Freigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
    ''' <summary>
    ''' Unlike the other fields this one is Protected, so derived forms can read and set it.
    ''' </summary>
    Protected toggle As Boolean
    Private m_AbweichungToleranzETAundPmpp As Decimal
    Private m_AbweichungZellen As Integer


    Private m_Zellspannung As Decimal




    ''' <summary>
    ''' Each value field has a context menu with a matching item field, one pair per unit: ampere or
    ''' percent for IMPP and Isc, volt or percent for MPP and Uoc.
    ''' </summary>
    Private m_ctMAmpereIMPP As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemAmpereIMPP As Galnelio.Controls.Menue.MenuItem

    Private m_ctMAmpereIsc As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemAmpereIsc As Galnelio.Controls.Menue.MenuItem

    Private m_ctMProzentIMPP As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentIMPP As Galnelio.Controls.Menue.MenuItem

    Private m_ctMProzentIsc As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentIsc As Galnelio.Controls.Menue.MenuItem

    Private m_ctMVoltMPP As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemVoltMPP As Galnelio.Controls.Menue.MenuItem

    Private m_ctMVoltUoc As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemVoltUoc As Galnelio.Controls.Menue.MenuItem

    Private m_ctMProzentMPP As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentMPP As Galnelio.Controls.Menue.MenuItem

    Private m_ctMProzentUoc As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentUoc As Galnelio.Controls.Menue.MenuItem

    ''' <summary>
    ''' Of these three calculation items, only PMPP and ETA have a calculation menu field; none is
    ''' declared for the cells-in-series item.
    ''' </summary>
    Private m_ctMitemCalcPMPP As Galnelio.Controls.Menue.MenuItem
    Private m_ctMitemCalcZellenInReihe As Galnelio.Controls.Menue.MenuItem
    Private m_ctMitemCalcETA As Galnelio.Controls.Menue.MenuItem

    Private m_ctMCalcPMPP As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMCalcETA As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMETA As Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemETA As Galnelio.Controls.Menue.MenuItem

    Private m_counter As Integer

#End Region

#Region "Eigene Events"
    ''' <summary>
    ''' Event, welches feuert, wiene es darum geht, die eigene Liste der Module zu speichern.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event schreibePVModuleListeInBenutzerDatenbank As schreibePVModuleListeInBenutzerDatenbankEventHandler
#End Region


End Class
