' Declares the designer-generated half of the UserModulfeld user control: the Friend WithEvents
' fields for its radio buttons, value-and-unit text boxes, combo box, panels and button, plus a
' private Form reference. Dispose releases the designer's component container before handing off
' to the base control, and the other partial part of the class works with these same fields.
Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserModulfeld
    Inherits Galnelio.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, not finalization, so managed
        ' components are released only on that path.
        If disposing Then
            ' components stays Nothing when the designer created nothing that needs the container,
            ' so this check prevents a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs on both paths so the control's own resources are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class bind to these controls' events, and Friend
    ''' exposes them to the whole assembly.
    ''' </summary>
    Friend WithEvents rbVoll As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbLeistung As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents labLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnzModule As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents rbAnzModule As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbFeldDimension As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents labReihen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labModulProReihe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents rbStartpunkt As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbStartBereich As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents comboPosition As Galnelio.Controls.ComboBox
    Friend WithEvents labModulStartpointY As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labModulStartpointX As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents pHochQuerDummy As Galnelio.Controls.Panel
    Friend WithEvents rbHochformat As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbQuerformat As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents pStartDummy As Galnelio.Controls.Panel
    Friend WithEvents buUebernehmen As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents tbRandabstandUnten As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbRandabstandRechts As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbRandabstandLinks As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbRandabstandOben As Galnelio.Controls.TextboxDescValueUnitConverterLanguage

#Region "Member"

    ''' <summary>
    ''' Private, so only this class, across its partial parts, can read or assign this Form
    ''' reference.
    ''' </summary>
    Private myParentForm As Form
#End Region

End Class
End Namespace
