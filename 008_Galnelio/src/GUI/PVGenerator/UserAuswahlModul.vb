' Declares the designer-side half of a partial user control: its child control fields, three
' public events, two integer fields, a module list and the Dispose override. The control fields
' are Friend WithEvents so that Handles clauses elsewhere in the partial class can bind to their
' events. Dispose frees the components container only on explicit disposal, then always passes on
' to the base class.
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Helper
Imports Galnelio.Interface.Navigation
Imports System.Collections.Generic
Imports System.Diagnostics

Namespace GUI.PVGenerator
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserAuswahlModul
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents labArtikelnummer As Galnelio.Controls.Label
    Friend WithEvents labDescArtikelnummer As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMPPStrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSystemspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGewicht As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labLaenge As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labKurzschlussstrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMPPSpannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labNennleistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents pic_pdfLink As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents labDicke As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBreite As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents comboModulTyp As Galnelio.Controls.ComboBox
    Friend WithEvents labModultyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboModulHersteller As Galnelio.Controls.ComboBox
    Friend WithEvents labHersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labModulAuswahlTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents buUebernehmen As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents buFilter As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents UserFilterPVModule As GUI.PVGenerator.UserFilterPVModule

    Private p_count As Int32
#Region "Events"
    ''' <summary>
    ''' RaiseEvent on these does nothing when no handler is attached, so the code that raises them
    ''' needs no subscriber check.
    ''' </summary>
    Public Event PVModulChanged As PVModulChangedEventHandler
    Public Event PVModuleHolen As PVModuleHolenEventHandler
    Public Event PVModuleSelektieren As PVModuleSelektierenEventHandler
#End Region

    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned; p_count and m_offset likewise start
    ''' at zero.
    ''' </summary>
    Private PVModulList As List(Of Galnelio.Artikel.PVModul)
    Private m_offset As Int32

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        ' When disposing is False the call comes from the finalizer, where managed objects must
        ' not be touched.
        If disposing Then
            ' The container may never have been created.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If

        ' Runs on both paths so the base control always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
