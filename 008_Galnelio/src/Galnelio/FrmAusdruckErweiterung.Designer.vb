Namespace Galnelio
Partial Public Class FrmAusdruckErweiterung
    Inherits FrmBase

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tbBeschreibung16 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung15 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung14 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung13 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung12 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung11 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung10 As Galnelio.Controls.TextBox
    Friend WithEvents btnDelete16 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete15 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete14 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete13 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete12 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete11 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete10 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents PictureBox9 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox16 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox15 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox14 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox13 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox12 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox11 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox10 As Galnelio.Controls.PictureBox
    Friend WithEvents tbBeschreibung9 As Galnelio.Controls.TextBox
    Friend WithEvents btnDelete9 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnHelp As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbFreitext As Galnelio.Controls.TextBox
    Friend WithEvents labUeberschriftFreitext As Galnelio.Controls.LabelLanguage
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tbBeschreibung8 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung7 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung6 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung5 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung4 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung3 As Galnelio.Controls.TextBox
    Friend WithEvents tbBeschreibung2 As Galnelio.Controls.TextBox
    Friend WithEvents btnDelete8 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete7 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete6 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete5 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete4 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDelete2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labUeberschriftBilder As Galnelio.Controls.LabelLanguage
    Friend WithEvents PictureBox1 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox8 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox7 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox6 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox5 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox4 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox3 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox2 As Galnelio.Controls.PictureBox
    Friend WithEvents tbBeschreibung1 As Galnelio.Controls.TextBox
    Friend WithEvents btnDelete1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buPrint As Galnelio.Controls.ButtonLanguage
End Class
End Namespace
