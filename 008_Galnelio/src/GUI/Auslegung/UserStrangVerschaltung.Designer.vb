Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserStrangverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpRoof As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents buAuto As Galnelio.Controls.Button
    Friend WithEvents buModuleHinzufuegen As Galnelio.Controls.Button
    Friend WithEvents buStrangDeselektieren As Galnelio.Controls.Button
    Friend WithEvents ComboStraenge As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents ComboWechselrichter As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAnzahlModuleProStrang As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAnzahlFreierModule As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labVerschalteteModule As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents buMarkierteModuleAusStrangEntpfernen As Galnelio.Controls.Button

    Public Event eventGeneratordatenHolen As eventGeneratordatenHolenEventHandler
    Public Event eventGetNaechsteFarbe As eventGetNaechsteFarbeEventHandler
    Public Event eventTesteSpeicherOptimiert As eventTesteSpeicherOptimiertEventHandler
    Public Event eventWaitingStatusChanged As eventWaitingStatusChangedEventHandler
    Public Event eventDachdatenSpeichern As eventDachdatenSpeichernEventHandler
    Public Event dachmodusChanged As dachmodusChangedEventHandler

    Public MinWidth As Integer
    Public MinHeight As Integer
    Private m_Kombinationen As Galnelio.Auslegung.Kombination.Data
    Private m_DatenDachzeichung As Galnelio.Dachzeichnung.Data.Dachzeichnung

End Class
End Namespace
