Imports Galnelio

Namespace GUI.ACAnschlussplan
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lvWechselrichter As Controls.ListView
    Friend WithEvents tbUnterverteilungen As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboVerlegeartAbUV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelVerlegeartAbUV As Controls.LabelLanguage
    Friend WithEvents comboKabelmaterialAbUV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelMaterialAbUV As Controls.LabelLanguage
    Friend WithEvents lvUnterverteilungen As Controls.ListView
    Friend WithEvents labKabelVerlegeartAbWr As Controls.LabelLanguage
    Friend WithEvents comboVerlegeartAbWr As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelMaterialAbWr As Controls.LabelLanguage
    Friend WithEvents comboKabelmaterialAbWr As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents tbKabellaengeAbHV As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labGesamtSpannungsabfall As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSpannungsabfallABHV As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGesamteACleistung As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents comboVerlegeartAbHV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelVerlegeartAbHV As Controls.LabelLanguage
    Friend WithEvents labKabelQuerschnittAbHV As Controls.LabelLanguage
    Friend WithEvents comboKabelQuerschnittAbHV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents comboKabelmaterialAbHV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelMaterialAbHV As Controls.LabelLanguage
    Friend WithEvents lbUeberschriftUnterverteilungAufteilung As Controls.LabelLanguage
    Friend WithEvents labSchieflast As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labPhase3 As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labPhase2 As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labPhase1 As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents lbUeberschriftErgebnisse As Controls.LabelLanguage
    Friend WithEvents lbUeberschriftHauptleitung As Controls.LabelLanguage
    Friend WithEvents lbUeberschriftZaehler As Controls.LabelLanguage
    Friend WithEvents lbUeberschriftWechselrichterVerschaltung As Controls.LabelLanguage
    Friend WithEvents comboSicherungStufenHV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labSicherungStufenHV As Controls.LabelLanguage
    Friend WithEvents comboSicherungArtHV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labSicherungArtHV As Controls.LabelLanguage
    Friend WithEvents comboSicherungArtNachZaehler As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labSicherungArtNachZaehler As Controls.LabelLanguage
    Friend WithEvents labSicherungStufenNachZaehler As Controls.LabelLanguage
    Friend WithEvents comboSicherungStufenNachZaehler As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents cbNASchutz As Controls.CheckBoxLanguage
    Friend WithEvents comboSicherungArtZaehler As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labSicherungArtZaehler As Controls.LabelLanguage
    Friend WithEvents comboKabelQuerschnittAbZaehler As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelQuerschnittAbZaehler As Controls.LabelLanguage
    Friend WithEvents comboSicherungStufenZaehler As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labSicherungStufenZaehler As Controls.LabelLanguage
    Friend WithEvents comboVerlegeartAbZaehler As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelVerlegeartAbZaehler As Controls.LabelLanguage
    Friend WithEvents tbKabellaengeAbZaehler As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboKabelmaterialAbZaehler As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labKabelmaterialAbZaehler As Controls.LabelLanguage

    Public Event schreibeProjektWerteAufDieGui As schreibeProjektWerteAufDieGuiEventHandler
    Public Event Kabelquerschnitt_AbWR_Changed As Kabelquerschnitt_AbWR_ChangedEventHandler
    Public Event SicherungStufe_AbWR_Changed As SicherungStufe_AbWR_ChangedEventHandler
    Public Event SicherungArt_AbWR_Changed As SicherungArt_AbWR_ChangedEventHandler
    Public Event Kabellaenge_AbWR_Changed As Kabellaenge_AbWR_ChangedEventHandler
    Public Event GetAnzahlPhasen As GetAnzahlPhasenEventHandler
    Public Event GetAnschlussPlan As GetAnschlussPlanEventHandler
    Public Event BeschaltungPhasen_AbWR_Changed As BeschaltungPhasen_AbWR_ChangedEventHandler
    Public Event KabelmaterialWR_Changed As KabelmaterialWR_ChangedEventHandler
    Public Event VerlegeartWR_Changed As VerlegeartWR_ChangedEventHandler
    Public Event KabelmaterialUV_Changed As KabelmaterialUV_ChangedEventHandler
    Public Event VerlegeartUV_Changed As VerlegeartUV_ChangedEventHandler
    Public Event SetMaxAnzahlUV As SetMaxAnzahlUVEventHandler
    Public Event SetWRaufUV As SetWRaufUVEventHandler
    Public Event Kabellaenge_AbUV_Changed As Kabellaenge_AbUV_ChangedEventHandler
    Public Event Kabelquerschnitt_AbUV_Changed As Kabelquerschnitt_AbUV_ChangedEventHandler
    Public Event Kabelquerschnitt_AbHV_Changed As Kabelquerschnitt_AbHV_ChangedEventHandler
    Public Event Kabellaenge_AbHV_Changed As Kabellaenge_AbHV_ChangedEventHandler
    Public Event VerlegeartHV_Changed As VerlegeartHV_ChangedEventHandler
    Public Event KabelmaterialHV_Changed As KabelmaterialHV_ChangedEventHandler
    Public Event SicherungStufe_AbHV_Changed As SicherungStufe_AbHV_ChangedEventHandler
    Public Event SicherungArt_AbHV_Changed As SicherungArt_AbHV_ChangedEventHandler
    Public Event Kabelquerschnitt_AbZaehler_Changed As Kabelquerschnitt_AbZaehler_ChangedEventHandler
    Public Event Kabellaenge_AbZaehler_Changed As Kabellaenge_AbZaehler_ChangedEventHandler
    Public Event VerlegeartZaehler_Changed As VerlegeartZaehler_ChangedEventHandler
    Public Event KabelmaterialZaehler_Changed As KabelmaterialZaehler_ChangedEventHandler
    Public Event SicherungStufe_AbZaehler_Changed As SicherungStufe_AbZaehler_ChangedEventHandler
    Public Event SicherungArt_AbZaehler_Changed As SicherungArt_AbZaehler_ChangedEventHandler
    Public Event SicherungStufe_NachZaehler_Changed As SicherungStufe_NachZaehler_ChangedEventHandler
    Public Event SicherungArt_NachZaehler_Changed As SicherungArt_NachZaehler_ChangedEventHandler
    Public Event NASchutz_Changed As NASchutz_ChangedEventHandler

    Private m_lookSchreibeWerte As Boolean
    Private msg_objNASchutzNichtGewaehlt As Controls.StatusMonitor.Objekt
    Private msg_objSpannungsabfallZuHoch As Controls.StatusMonitor.Objekt
    Private m_LockCbChange As Boolean
End Class
End Namespace
