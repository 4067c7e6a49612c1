' Designer-side declaration of a user control that holds a group box, labels, combo boxes and a
' check box as child controls. It also holds a component container and a reference to a
' FrmGestellsystem form. Dispose frees the container only on explicit disposal and then defers to
' the base control.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemLanvotra
  Inherits Galnelio.UserControl
  Implements Galnelio.IUserGestellsystemTyp

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' WithEvents lets Handles clauses on this class bind to these controls' events, and Friend
  ''' exposes them across the assembly.
  ''' </summary>
  Friend WithEvents cbHolzschraube As Galnelio.Controls.CheckBoxLanguage
  Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
  Friend WithEvents comboModulKlemmen As Galnelio.Controls.ComboBox
  Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
  Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
  Friend WithEvents comboTraegerProfilArt As Galnelio.Controls.ComboBox
  Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
  Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
  Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
  Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
  Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
  Friend WithEvents comboGrundProfilArt As Galnelio.Controls.ComboBox
  Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
  Friend WithEvents comboHolzschraube As Galnelio.Controls.ComboBox
  Friend WithEvents labModulKlemmen As Galnelio.Controls.LabelLanguage

  Private m_Parent As FrmGestellsystem

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The disposing flag is False when called from a finalizer, so managed components are released
    ' only on explicit disposal; components stays Nothing when no container-owned components
    ' exist.
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    ' This runs whether or not the container was disposed, so the base control always frees its
    ' own resources.
    MyBase.Dispose(disposing)
  End Sub

End Class
