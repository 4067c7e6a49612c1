' Partial declaration of UserGestellsystemObrotor, a Galnelio.UserControl implementing
' IUserGestellsystemTyp, holding its component container, child control fields and disposal.
' Dispose frees the container before the base class cleans up.
Option Explicit On
Option Strict On

Imports Galnelio
Imports Galnelio.Practices

Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are freed only on an explicit dispose (disposing True) and only when the
        ' container exists, so the finalizer path skips them.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base cleanup runs in every case, after the container has been released.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents keeps Handles-clause handlers attached to whichever control the field currently
    ''' holds.
    ''' </summary>
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents pAufstaenderung As System.Windows.Forms.Panel
    Friend WithEvents cbGeschraubteReihenverbinder As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbOptionErdung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboBautenschutz As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents pbGestellsystem As System.Windows.Forms.PictureBox
    Friend WithEvents tbAnzahlBiegewerkzeuge As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbReihenteilung As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage

    ''' <summary>
    ''' Private reference to the owning FrmGestellsystem form.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

End Class
End Namespace
