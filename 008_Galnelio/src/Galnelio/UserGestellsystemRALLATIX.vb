' Designer half of a partial user control that implements IUserGestellsystemTyp, declaring its
' child controls as fields and holding a reference to an FrmGestellsystem. Dispose releases the
' designer's component container before handing off to the base control's cleanup.
Imports Galnelio.Typ
Imports Galnelio.Forms
Imports Galnelio

Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container can be Nothing, so it is checked first. When disposing is
        ' False, the call comes from finalization, and managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the control's own resources are released even when
        ' there is no component container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets methods with Handles clauses attach to their events.
    ''' Friend access lets other code in the assembly reach them.
    ''' </summary>
    Friend WithEvents cbHammerKopf As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labHammerkopf As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschrauben As Galnelio.Controls.ComboBox
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents pbKlemme As Galnelio.Controls.PictureBox
    Friend WithEvents comboModulKlemmen As Galnelio.Controls.ComboBox
    Friend WithEvents labModulKlemmen As Galnelio.Controls.LabelLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbTraegerprofil As Galnelio.Controls.PictureBox
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboTraegerProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbGestellsystem As Galnelio.Controls.PictureBox
    Friend WithEvents labAnstellwinkel_grad As Galnelio.Controls.LabelLanguage
    Friend WithEvents numAnstellwinkel_grad As Galnelio.Controls.NumericUpDownDecimal
    ''' <summary>
    ''' This is the only field typed as a plain Windows Forms Label rather than a Galnelio.Controls
    ''' type.
    ''' </summary>
    Friend WithEvents labAnstellwinkel_gradEinheit As System.Windows.Forms.Label
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents cbMitAufliegen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDacheindeckung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labDacheindeckung As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbGrundprofil As Galnelio.Controls.PictureBox
    Friend WithEvents labGrundprofil As Galnelio.Controls.LabelLanguage
    Friend WithEvents labTraegerprofil As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGrundProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage

    ''' <summary>
    ''' This field has no initializer, so it stays Nothing until it is assigned.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

End Class
End Namespace
