' Declares the controls of FrmAngebotdaten as Friend WithEvents fields, compiled only when
' PocketPV is not defined. Any code in the same assembly can reach them, and methods of the class
' can handle their events through Handles clauses.
#If Not PocketPV Then

Partial Public Class FrmAngebotdaten
    Inherits FrmBase

    Friend WithEvents tb_Artikelnummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbVerfuegbar As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labVerfuegbar As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_Preis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents btnDatensatzUebernehmen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents upSuche As UserpartArtikelsuche
    Friend WithEvents upProduktgruppenfilter As UserpartProduktgruppenfilter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buCopyDBTOCentralDB As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labBeschreibung As Galnelio.Controls.LabelLanguage
End Class
#End If
