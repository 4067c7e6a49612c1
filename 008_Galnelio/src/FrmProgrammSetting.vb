Imports Galnelio.Lastberechnung
Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmProgrammSetting
    Inherits FrmBase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs when disposing the components container
        ' throws, so the base form always releases its own resources.
        Try
            ' With disposing False the call comes from the finalizer, where other managed objects
            ' may already be gone, so the container is only touched on an explicit Dispose. It
            ' stays Nothing when the designer created no component that needs one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Public Event LesePVModuleFilterVonProjektProgrammSettings As LesePVModuleFilterVonProjektProgrammSettingsEventHandler
    Public Event SchreibePVModuleAufGui As SchreibePVModuleAufGuiEventHandler
    Public Event SelektierePVModulAufGui As SelektierePVModulAufGuiEventHandler
    Public Event speicherPVModuleFilterInProjekt As speicherPVModuleFilterInProjektEventHandler

    '#Region "fields"

    Public Const c_NameAllgemein As String = "pAllgemein"
    ''' <summary>
    ''' Together with c_NameAllgemein just above, each value is spelled exactly like the panel field
    ''' it names, so renaming one of the panel fields leaves its constant holding the old name.
    ''' </summary>
    Public Const c_NameStandort As String = "pStandort"
    Public Const c_NameDachzeichnung As String = "pDachzeichnung"
    Public Const c_NameVerschattung As String = "pVerschattung"
    Public Const c_NameAuslegung As String = "pAuslegung"
    Public Const c_NameStueckliste As String = "pStueckliste"

    Private m_StandortKompletteID As String ' mu in der Form vorhanden sein um KorrektesZwischenrepeicherkonzept zu fahren 
    '                                    ' (kann nicht im Standort sein da hier keine automatische Speicherung vorhanden)
    Private m_ermitteleStandortKompletteID As delegateErmitteleStandortKompletteID
    ''' <summary>
    ''' A Hashtable hands entries back as Object and returns Nothing for a missing key instead of
    ''' throwing, so a lookup result has to be checked and cast before use.
    ''' </summary>
    Private m_hashNativeNameFromCIToShortcutCI As Hashtable

    Private m_gewaehltesPVModul As Galnelio.Artikel.PVModul


    Private m_ToolTip As ToolTip
    ''' <summary>
    ''' The Dispose override above only releases the components container, not these two bitmaps.
    ''' Whoever replaces or clears one of them should dispose the old Bitmap to free its GDI+
    ''' handle.
    ''' </summary>
    Private m_bmpTexSchraegdach, m_bmpTexFlachdach As Bitmap


    '#End Region

End Class
