Namespace Renvotro.GUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ' UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cbHolzschraube As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboTraegerProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents comboGrundProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschraube As Galnelio.Controls.ComboBox
    Friend WithEvents picLogo As Galnelio.Controls.PictureBox
    Friend WithEvents picTraegerprofil As Galnelio.Controls.PictureBox
    Friend WithEvents picGrundprofil As Galnelio.Controls.PictureBox
    Friend WithEvents comboAustaenderungsWinkel_Grad As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents picTritonOstWest As Galnelio.Controls.PictureBox
    Friend WithEvents picTritonSued As Galnelio.Controls.PictureBox
    Friend WithEvents labEinheitAufstaenderungswinkel_Grad As Galnelio.Controls.LabelLanguage
    Friend WithEvents labKlemme As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboKlemme As Galnelio.Controls.ComboBox
    Friend WithEvents cbHangabtritskraftVernachlaessigbar As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbHaftreibungsbeiwert As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbTopograhiebeiwert As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbWiederkehrintervall As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents gbDatenflachdach As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents gbDatenGB_IR As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents tbGelaendefaktor As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbGelaendekorrekturfaktor As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbSignifikanterGelaendeeinfluss As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbGrundwertBasiswindgeschwindigkeit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbEntfernungNordseekueste As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbRichtungsfaktor As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbReferenzstaudruck As Galnelio.Controls.TextBoxDescValueUnitLanguage

    Private m_Parent As FrmGestellsystem

End Class
End Namespace
