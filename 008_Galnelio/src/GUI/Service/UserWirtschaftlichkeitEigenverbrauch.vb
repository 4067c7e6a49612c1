' Declares the child controls and the public event of a Windows Forms user control that takes
' settings for self-consumed power: a checkbox, two combo boxes, masked text boxes, numeric
' up-downs, labels and a button, all from the Galnelio.Controls library. It also disposes the
' control's component container. The class is partial and implements the multi-language interface
' from Galnelio.Sprache.
Imports Galnelio.Sprache

Imports Galnelio.Typ.Wirtschaftlichkeit
Imports Galnelio.Typ.Wirtschaftlichkeit.Eigenstromnutzung
Imports Galnelio.Typ.Wirtschaftlichkeit.EigenverbrauchsberechnungsDaten

Imports Galnelio.Interface
Imports Galnelio.Typ.EnergieVersorgerUmlage

Imports Galnelio.Helper.WirtschaftlichkeitHelper

Namespace GUI.Service
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserWirtschaftlichkeitEigenverbrauch
    Inherits System.Windows.Forms.UserControl
    Implements Galnelio.Sprache.IControlMultiLanguage

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base disposal run even when disposing the component container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not from the finalizer.
            ' It may be Nothing when no components were ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last in every case, so the base UserControl still releases its handle and child
            ' controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets handler methods attach to each control's events
    ''' through Handles clauses, and rebinds those handlers whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents chkDirektverbrauch As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboDirektverbrauchStartJahr As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblDirektverbrauchStartJahr As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblKostenNetzbezugsstrom As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPreissteigerungNetzbezugsstrom As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDirektverbrauchsquote As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblRegelmaessigeKosten As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEinmaligeKosten As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtKostenNetzbezugsstrom As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents nudPreissteigerungNetzbezugsstrom As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudDirektverbrauchsquote As Galnelio.Controls.NumericUpDown
    Friend WithEvents txtRegelmaessigeKosten As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtEinmaligeKosten As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblEinmaligeKostenEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblRegelmaessigeKostenEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDirektverbrauchsquoteEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPreissteigerungNetzbezugsstromEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblKostenNetzbezugsstromEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblHeadline As Galnelio.Controls.LabelLanguage
    Friend WithEvents buQuicktipNetzbezugsstrom As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lblEEGUmlageEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtEEGUmlage As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblEEGUmlage As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPersonenidentitaet As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboPersonenidentitaet As Galnelio.Controls.ComboBoxLanguage

#Region "Felder"

#Region "Events"

    ''' <summary>
    ''' Only code in this class can raise this event. Subscribers receive the arguments defined by
    ''' the Direktverbrauch_CheckedChangedEventHandler delegate.
    ''' </summary>
    Public Event Direktverbrauch_CheckedChanged As Direktverbrauch_CheckedChangedEventHandler
#End Region
#End Region

End Class
End Namespace
