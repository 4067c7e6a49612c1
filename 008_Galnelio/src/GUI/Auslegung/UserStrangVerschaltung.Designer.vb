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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpRoof = New Galnelio.Controls.GroupBoxLanguage()
        Me.Roof1 = New Galnelio.Dachzeichnung.UserRoofComplete()
        Me.buAuto = New Galnelio.Controls.Button()
        Me.buModuleHinzufuegen = New Galnelio.Controls.Button()
        Me.buStrangDeselektieren = New Galnelio.Controls.Button()
        Me.buMarkierteModuleAusStrangEntpfernen = New Galnelio.Controls.Button()
        Me.ComboStraenge = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.ComboWechselrichter = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labAnzahlModuleProStrang = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labAnzahlFreierModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labVerschalteteModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.SuspendLayout()
        '
        'ComboWechselrichter, ComboStraenge, die drei Anzeigen und die Knöpfe untereinander links,
        'die Dachansicht (grpRoof) rechts daneben
        '
        Me.ComboWechselrichter.Location = New System.Drawing.Point(8, 8)
        Me.ComboWechselrichter.Size = New System.Drawing.Size(200, 21)
        Me.ComboWechselrichter.Name = "ComboWechselrichter"
        Me.ComboStraenge.Location = New System.Drawing.Point(8, 36)
        Me.ComboStraenge.Size = New System.Drawing.Size(200, 21)
        Me.ComboStraenge.Name = "ComboStraenge"
        Me.labAnzahlModuleProStrang.Location = New System.Drawing.Point(8, 64)
        Me.labAnzahlModuleProStrang.Size = New System.Drawing.Size(200, 20)
        Me.labAnzahlModuleProStrang.Name = "labAnzahlModuleProStrang"
        Me.labAnzahlFreierModule.Location = New System.Drawing.Point(8, 88)
        Me.labAnzahlFreierModule.Size = New System.Drawing.Size(200, 20)
        Me.labAnzahlFreierModule.Name = "labAnzahlFreierModule"
        Me.labVerschalteteModule.Location = New System.Drawing.Point(8, 112)
        Me.labVerschalteteModule.Size = New System.Drawing.Size(200, 20)
        Me.labVerschalteteModule.Name = "labVerschalteteModule"
        Me.buAuto.Location = New System.Drawing.Point(8, 140)
        Me.buAuto.Size = New System.Drawing.Size(200, 23)
        Me.buAuto.Name = "buAuto"
        Me.buModuleHinzufuegen.Location = New System.Drawing.Point(8, 168)
        Me.buModuleHinzufuegen.Size = New System.Drawing.Size(200, 23)
        Me.buModuleHinzufuegen.Name = "buModuleHinzufuegen"
        Me.buStrangDeselektieren.Location = New System.Drawing.Point(8, 196)
        Me.buStrangDeselektieren.Size = New System.Drawing.Size(200, 23)
        Me.buStrangDeselektieren.Name = "buStrangDeselektieren"
        Me.buMarkierteModuleAusStrangEntpfernen.Location = New System.Drawing.Point(8, 224)
        Me.buMarkierteModuleAusStrangEntpfernen.Size = New System.Drawing.Size(200, 23)
        Me.buMarkierteModuleAusStrangEntpfernen.Name = "buMarkierteModuleAusStrangEntpfernen"
        Me.grpRoof.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRoof.Location = New System.Drawing.Point(216, 0)
        Me.grpRoof.Size = New System.Drawing.Size(392, 290)
        Me.grpRoof.Name = "grpRoof"
        ' die Dachzeichnung der Seite (Roof1, ihre Stringansicht) füllt die Dachansicht
        Me.Roof1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Roof1.Name = "Roof1"
        Me.grpRoof.Controls.Add(Me.Roof1)
        '
        'UserStrangverschaltung
        '
        Me.Controls.Add(Me.grpRoof)
        Me.Controls.Add(Me.ComboWechselrichter)
        Me.Controls.Add(Me.ComboStraenge)
        Me.Controls.Add(Me.labAnzahlModuleProStrang)
        Me.Controls.Add(Me.labAnzahlFreierModule)
        Me.Controls.Add(Me.labVerschalteteModule)
        Me.Controls.Add(Me.buAuto)
        Me.Controls.Add(Me.buModuleHinzufuegen)
        Me.Controls.Add(Me.buStrangDeselektieren)
        Me.Controls.Add(Me.buMarkierteModuleAusStrangEntpfernen)
        Me.Name = "UserStrangverschaltung"
        Me.Size = New System.Drawing.Size(608, 290)
        Me.ResumeLayout(False)

    End Sub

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
