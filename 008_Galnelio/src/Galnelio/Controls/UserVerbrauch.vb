' Declares the designer-managed half of a user control that also implements the main-frame and
' reloadable interfaces. It holds the panels, combo boxes, radio buttons, numeric inputs, help
' buttons, date picker and chart for the control's layout. It also holds a few private state
' fields and the Dispose override that releases the designer's component container. Only
' declarations appear here, with no event handling or layout code.
Imports Galnelio.Berechnung.Elektrik
Imports System.ComponentModel

Namespace Galnelio.Controls
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets Handles clauses bind event handlers to them.
    ''' Assigning a new object to a field moves its handlers to that object.
    ''' </summary>
    Friend WithEvents panLastStandard As Galnelio.Controls.Panel
    Friend WithEvents panDiagramm As Galnelio.Controls.Panel
    Friend WithEvents panDiagrammLastgang As Galnelio.Controls.Panel
    Friend WithEvents panImportierteLast As Galnelio.Controls.Panel
    Friend WithEvents panQuoten As Galnelio.Controls.Panel
    Friend WithEvents comboLastgangTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labLastgangTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboLastgangJahr As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labLastgangJahr As Galnelio.Controls.LabelLanguage
    Friend WithEvents rdbAutarkiequote As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents numAutarkiequote As Galnelio.Controls.NumericUpDown
    Friend WithEvents labAutarkiequoteEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents rdbEigenverbrauchsquote As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents numEigenverbrauchsquote As Galnelio.Controls.NumericUpDown
    Friend WithEvents cbAkkuBeachten As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labEigenverbrauchsquoteEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboLastprofile As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labLastprofile As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboVorlageJahr As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labVorlageJahr As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbGesamtverbauchJahr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbImportLastprofil As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buDurchsuchenImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnZurueck As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnVorwaerts As Galnelio.Controls.ButtonLanguage
    Friend WithEvents dtpLastgangTag As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnJahresuebersicht As Galnelio.Controls.ButtonLanguage
    Friend WithEvents panLastgangDatum As Galnelio.Controls.Panel
    Friend WithEvents lab_LabelY As Galnelio.Controls.Label
    Friend WithEvents btnHelp_Vorlage_Lastgang As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_Autarkie As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_Eigenverbrauch As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_AkkuBeachten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_Lastprofil As Galnelio.Controls.ButtonLanguage
    Friend WithEvents chartLastgang As Infragistics.Win.UltraWinChart.UltraChart

#Region "Daten"
    ''' <summary>
    ''' This holds a Lastprofil_Data object. It stays Nothing until something assigns it, because
    ''' the declaration creates no instance.
    ''' </summary>
    Private m_Lastgang As Lastprofil.Lastprofil_Data
    ''' <summary>
    ''' Until they are assigned, these Integer and Double fields read as 0 and _init reads as False.
    ''' </summary>
    Private _lastSelectedLastgangProfil As Integer
    Private _lastSelectedLastgangTyp As Integer
    Private _lastValueConsumption As Double
    Private _init As Boolean
#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base class's Dispose still runs if disposing the component
        ' container throws.
        Try
            ' Managed components are released only when disposing is True, not on a finalizer
            ' pass. The Nothing check covers a control whose designer never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base class disposes last, after the owned components have already been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
