' Defines the designer-managed side of a user control for project data, holding its child
' controls: project name and number, address fields, contact fields, project dates with a custom
' date picker, a country combo box and a surcharge box. It implements a main-frame navigation
' interface and a reload interface. Four public events pass project data and contact-person
' requests to outside listeners. A single contact-person field keeps the current contact between
' calls.
Imports Galnelio
Imports Galnelio.Projekt
Imports Galnelio.SmLibrary.Common
Imports Galnelio.Translating

Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserProjektdaten
    Inherits UserControl
    Implements Navigation.IControlUserMainFrame
    Implements Controls.IReloadable

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning an explicit Dispose call;
        ' the finalizer path passes False and skips them. The Nothing check covers a control whose
        ' designer never created a component container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the UserControl can release its own handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these child controls.
    ''' </summary>
    Friend WithEvents upBlitzschutz As UserpartBlitzschutz
    Friend WithEvents grpProjektdaten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labStrasse As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labCity As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labEntfernung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labProjektVorName As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labProjektNachName As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labPostleitzahl As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labFax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labMobile As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPhone As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labLandValue As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labGrundBezeichnung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labGrundNr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labTitel As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnrede As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAenderungsDatum As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labDruckDatum As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labErstellDatum As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents dtpBenutzerdefiniertesDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents labDatumBenutzerdefiniert As Galnelio.Controls.LabelLanguage
    Friend WithEvents grpDatumDesProjektes As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labProjektname As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buCopyToKundenDaten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buImportAnsprechpartner As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbAnsprechpartner As Galnelio.Controls.TextBoxDescValueUnitLanguage
    ''' <summary>
    ''' Unlike most neighbouring fields, this is a plain WinForms ComboBox, not one of the Language
    ''' controls.
    ''' </summary>
    Friend WithEvents comboLandISO As System.Windows.Forms.ComboBox
    Friend WithEvents labLand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labProjektnummer As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbZuschlag As Galnelio.Controls.TextBoxDescValueUnitLanguage

    ''' <summary>
    ''' The delegate types come from a global-namespace UserProjektdaten type, not from this class
    ''' inside the Galnelio namespace.
    ''' </summary>
    Public Event ProjektDatenSchreiben As Global.UserProjektdaten.ProjektDatenSchreibenEventHandler
    Public Event ProjektDatenHolen As Global.UserProjektdaten.ProjektDatenHolenEventHandler
    Public Event ProjektDatenZuKundenDaten As Global.UserProjektdaten.ProjektDatenZuKundenDatenEventHandler
    Public Event AnsprechpartnerHolen As Global.UserProjektdaten.AnsprechpartnerHolenEventHandler

    ''' <summary>
    ''' Holds one contact person at a time, or Nothing when none is set.
    ''' </summary>
    Private m_Ansprechpartner As Galnelio.Kontakt.Ansprechpartner

End Class
End Namespace
