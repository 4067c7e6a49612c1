Imports Galnelio
Imports Calnovia.Montagesysteme

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Declarations"

    Dim m_Parent As FrmGestellsystem

#End Region ' Declarations

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents pCalnoviaKlemmsystem As Galnelio.Controls.Panel
    Friend WithEvents cbHolzschrauben As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labHolzschrauben As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschrauben As Galnelio.Controls.ComboBox
    Friend WithEvents cb4MeterSchiene As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents pbKlemme As Galnelio.Controls.PictureBox
    Friend WithEvents comboModulKlemmen As Galnelio.Controls.ComboBox
    Friend WithEvents labModulKlemmen As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblRenrizaSchienenlaenge As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbGestellsystem As Galnelio.Controls.PictureBox
    Friend WithEvents userFixZKonfiguration As UserGestellsystemkonfigurationFixZ
    Friend WithEvents lblHinweisHolzschraube As Galnelio.Controls.LabelLanguage
    Friend WithEvents pAuslastungBfmSchiene As Galnelio.Controls.Panel
    Friend WithEvents pbBFM As Galnelio.Controls.PictureBox
    Friend WithEvents pbTraegerprofil As Galnelio.Controls.PictureBox
    Friend WithEvents comboHakenVariante As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents comboGewuenschteSchienenLaenge As Galnelio.Controls.ComboBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
    Friend WithEvents labModulabstandVertikal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pbGrundprofil As Galnelio.Controls.PictureBox
    Friend WithEvents buAuslastungBerechnen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents comboGestellbelegung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblGestellbelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbBfmSchnellwahl As Galnelio.Controls.PictureBox
    Friend WithEvents comboHakenVarianteSchnellwahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents pbSchieneSchnellwahl As Galnelio.Controls.PictureBox
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboTraegerProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbMitAufliegen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labHinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbNurStangenWare As Galnelio.Controls.CheckBoxLanguage
End Class
