Partial Class FrmKreditkonditionen
    Inherits FrmBase

    Private WithEvents richTextBox1 As Galnelio.Controls.RichTextBox
    Private WithEvents checkBoxZinsteigerung As System.Windows.Forms.CheckBox
    Friend WithEvents cboTypKredit As Galnelio.Controls.ComboBox
    Friend WithEvents labKreditname As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cboTilgungsfrequenz As Galnelio.Controls.ComboBox
    Friend WithEvents labZinssteigerung As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDownZinssteigerung As Galnelio.Controls.NumericUpDown
    Friend WithEvents labEinheitZinssteigerung As Galnelio.Controls.LabelLanguage
    Friend WithEvents labBeschreibung As Galnelio.Controls.LabelLanguage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents labName As Galnelio.Controls.LabelLanguage
    Friend WithEvents labVarianten As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMaxAuszahlung As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDownMaximaleAuszahlung As Galnelio.Controls.NumericUpDown
    Friend WithEvents LabelLanguage8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labLaufzeit As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents buVariantNeu As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buKonditionNeu As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buKonditionLoeschen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cboKonditionen As Galnelio.Controls.ComboBox
    Friend WithEvents buQuicktipZinssteigerung As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbInfoZinssteigerung As Galnelio.Controls.TextBoxMaskedLanguage

    Public Event wirtschaftlichkeitsDatenHolen As wirtschaftlichkeitsDatenHolenEventHandler
End Class
