' Declares the designer-generated half of a partial user control that inherits
' Galnelio.UserControl and implements IUserGestellsystemTyp. Its fields hold the panel's child
' controls: a group box, labels, combo boxes, value-with-unit text boxes, check boxes, picture
' boxes and two radio buttons. Dispose releases the designer's component container before handing
' off to the base class.
Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemWelvotiaGarleren
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True). The finalizer path
        ' skips them, and the Nothing check covers a container that was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base cleanup runs on both paths, after the components, so it is never skipped.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and assigning a new instance
    ''' to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents lblTraufschuerzeZuschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboTraufschuerzeZuschnitt As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents tbZiegelhoehe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbVerblechung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboTraufschuerze As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblTraufenSchuerze As Galnelio.Controls.LabelLanguage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbSchemaDarstellungGarleren As System.Windows.Forms.PictureBox
    Friend WithEvents cbAnzahlModulbuegel As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboOberflaecheGarleren As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labOberflaecheGarleren As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbModulbuegelEckbereich As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModulbuegelRandbereich As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModulbuegelNormalbereich As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbTraufschuerzeDoppelt As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents lblLaminatmass As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbModulLaengeOhneRahmen_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModulBreiteOhneRahmen_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHinweisNichtSolrifmodul As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAufbauModul As Galnelio.Controls.LabelLanguage
    Friend WithEvents rbGlasFolieModul As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbGlasGlasModul As Galnelio.Controls.RadioButton.RadioButtonLanguage

#Region " Konstruktor "

    ''' <summary>
    ''' The field starts as Nothing, so any read before assignment returns Nothing.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

#End Region

End Class
End Namespace
