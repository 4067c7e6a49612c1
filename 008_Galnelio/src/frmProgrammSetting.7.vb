' Part of the program settings form: it declares the form's event-bound controls and handles how
' the central database path is entered. The checkbox handler switches tbPfadDB between two modes.
' In one the path is typed by hand; in the other it is picked with the folder browser, whose
' handler writes the chosen folder into that text box. Neither handler writes to
' g_SettingsApplication; they change only the text box, its ReadOnly flag and the browse button.
#Region " Imports "

Imports System.Security.Cryptography

Imports Galnelio.Const.Setting
Imports Galnelio.Forms
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Typ
Imports Galnelio.Language
Imports Galnelio.Berechnung
Imports Galnelio.Serialisation
Imports Galnelio.Pruefung

Imports Galnelio.Language.Setting

Imports Infragistics.Win
Imports Galnelio.Ausgabe

Imports Galnelio.Practices

Imports Calnovia

Imports Velterex
#End Region ' Imports

Partial Class FrmProgrammSetting
    Inherits FrmBase

    ''' <summary>
    ''' These are declared WithEvents so that handler methods can bind to their events through
    ''' Handles clauses. Being Public, other code holding the form can read and set these controls
    ''' directly.
    ''' </summary>
    Public WithEvents buPfadauswahlzuPfadDB As Galnelio.Controls.ButtonLanguage
    Public WithEvents comboEinheitensysteme As Galnelio.Controls.ComboBox
    Public WithEvents comboCultureInfos As Galnelio.Controls.ComboBox
    Public WithEvents buPfadauswahlzuProjektdateien As Galnelio.Controls.ButtonLanguage
    Public WithEvents buPfadauswahlzuStuecklistenexporten As Galnelio.Controls.ButtonLanguage
    Public WithEvents chkSpeicherDiagrammEinspaltig As Galnelio.Controls.CheckBoxLanguage
    Public WithEvents chkAusdruckSW As Galnelio.Controls.CheckBoxLanguage
    Public WithEvents comboKundenArtikelnummern As Galnelio.Controls.ComboBox
    Public WithEvents labAktuellesPVM As Galnelio.Controls.Label
    Public WithEvents buAktuellesPVM As Galnelio.Controls.ButtonLanguage
    Public WithEvents pStueckliste As Galnelio.Controls.Panel
    Public WithEvents comboStuecklisteSeperator As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents comboStuecklisteSpalte1 As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents comboStuecklisteSpalte2 As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents comboStuecklisteSpalte3 As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents comboStuecklisteSpalte4 As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents comboStuecklisteSpalte5 As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents comboStuecklisteSpalte6 As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents comboStuecklisteSpalte7 As Galnelio.Controls.ComboBoxLanguage
    Public WithEvents cbBenutzeUserModulTemperatur As Galnelio.Controls.CheckBoxLanguage
    Public WithEvents cbBenutzeUserAuslegungsverhaeltnis As Galnelio.Controls.CheckBoxLanguage
    Public WithEvents tbTemperaturVonUoc_Grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents tbTemperaturVonUmpp_Grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents tbAuslegungsverhaeltnisVon_Prozent As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents tbTemperaturBis_Grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents tbAuslegungsverhaeltnisBis_Prozent As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents cbMaxPhasenSchieflastBeachten As Galnelio.Controls.CheckBoxLanguage
    Public WithEvents tbMaxSchieflast As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents cbBenutzeUserMaxSchieflast As Galnelio.Controls.CheckBoxLanguage
    Public WithEvents tbSpannungsabfall_Maximal As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents picTexturBenutzerSchraegdach As Galnelio.Controls.PictureBox
    Public WithEvents picTexturBenutzerFlachdach As Galnelio.Controls.PictureBox
    Public WithEvents buBenTexFlachDurchsuchen As Galnelio.Controls.ButtonLanguage
    Public WithEvents buBenTexFlachDelete As Galnelio.Controls.ButtonLanguage
    Public WithEvents buBenTexSchraegDelete As Galnelio.Controls.ButtonLanguage
    Public WithEvents buBenTexSchraegDurchsuchen As Galnelio.Controls.ButtonLanguage
    Public WithEvents picFlachdach As Galnelio.Controls.PictureBox
    Public WithEvents chkTexturVerwendenFlachdach As Galnelio.Controls.CheckBoxLanguage
    Public WithEvents picSchraegdach As Galnelio.Controls.PictureBox
    Public WithEvents chkTexturVerwendenSchraegdach As Galnelio.Controls.CheckBoxLanguage

    ''' <summary>
    ''' Opens a new folder browser on each click, starting at the stored central DB path, and copies
    ''' the chosen folder into tbPfadDB. Only the text box changes here; the stored setting is left
    ''' as it was.
    ''' </summary>
    Private Sub buPfadauswahlzuPfadDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim dlg As FolderBrowserDialog

        dlg = New FolderBrowserDialog

        ' The dialog opens at the current application path.
        dlg.SelectedPath = g_SettingsApplication.PathToCentralDB

        ' On Cancel the text box keeps its current value.
        If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return

        Try

            ' An empty selection leaves the existing text untouched rather than blanking it.
            If Not String.IsNullOrEmpty(dlg.SelectedPath) Then

                tbPfadDB.Text = dlg.SelectedPath

            End If

        Catch ex As Exception

            ' Any exception raised while assigning the text is swallowed. Debug.Assert(False)
            ' shows an assertion only in debug builds, because Debug calls are removed from
            ' release builds, where the failure passes silently.
            System.Diagnostics.Debug.Assert(False)

        End Try

    End Sub

    ''' <summary>
    ''' When checked, the path comes from the browse button and the box is read-only. When
    ''' unchecked, the box is cleared and made editable, and browsing is disabled, so the path has
    ''' to be typed.
    ''' </summary>
    Private Sub cbUsePathDB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        If cbUsePathDB.Checked Then

            tbPfadDB.ReadOnly = True
            buPfadauswahlzuPfadDB.Enabled = True

        Else

            ' The text is cleared before ReadOnly is lifted, so switching to manual entry always
            ' starts from an empty path and drops any folder picked earlier.
            tbPfadDB.Text = String.Empty
            tbPfadDB.ReadOnly = False
            buPfadauswahlzuPfadDB.Enabled = False

        End If

    End Sub

End Class
