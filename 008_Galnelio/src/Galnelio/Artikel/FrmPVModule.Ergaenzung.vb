' Builds the edit mask of the PV module form in code: twenty labelled text fields, four selection
' boxes, a three-state check box and the country-release control are created, named and stacked
' top to bottom inside pEdit. The fields are Friend WithEvents, so assigning them in the
' constructor is what attaches any Handles handlers in the class. zeigeLaenderfreigabe fills the
' country-release control from m_Freigabe and shows that field as it is at the time of the call.
Namespace Galnelio.Artikel
Partial Public Class FrmPVModule

    ' Die Felder, Auswahlen und das Kästchen der Maske, die schreibeWerte füllt und leert und die getTK..._VonGUI lesen.
    Friend WithEvents tbHersteller As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModulname As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModeltyp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbKurzschlussstromMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbKurzschlussstrom As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbWP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbTKStromMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbTKKurzschlussstrom As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbTKSpannungMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbTKSpannungLeerlauf As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAbmessung_Laenge As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAbmessung_Breite As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAbmessung_Hoehe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModulgewicht As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbLeistungMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbModuleffizienz As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbSpannungMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbSpannungLeerlauf As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbZellzahl As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbBemerkung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cmbModultechnologie As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbZellen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbRahmen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbVerfuegbar As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbKurzeSeiteKlemmen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ucLaenderfreigabe As UserLaenderfreigabe

    ''' <summary>
    ''' Die Maske dieser Fassung auf der Seite "Bearbeiten" des Datenbank-Dialogs; die Auswahlen bieten die Werte, die
    ''' schreibeWerte wählt (Modultechnologie nach ihrem Index: 0 kristallin, 1 Dünnschicht, 2 Tandem).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim l_Felder As New List(Of System.Windows.Forms.Control)
        ' The name list fixes creation order and the index casts below depend on it, so inserting
        ' or reordering a name here shifts every later field and puts the wrong control in the
        ' wrong field.
        For Each l_Name As String In {"tbHersteller", "tbModulname", "tbModeltyp", "tbKurzschlussstromMPP", "tbKurzschlussstrom", "tbWP", "tbTKStromMPP", "tbTKKurzschlussstrom", "tbTKSpannungMPP", "tbTKSpannungLeerlauf", "tbAbmessung_Laenge", "tbAbmessung_Breite", "tbAbmessung_Hoehe", "tbModulgewicht", "tbLeistungMPP", "tbModuleffizienz", "tbSpannungMPP", "tbSpannungLeerlauf", "tbZellzahl", "tbBemerkung"}
            l_Felder.Add(New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = l_Name})
        Next
        ' Assigning through the WithEvents fields, not just holding the controls in the list, is
        ' what connects them to event handlers declared with Handles.
        Me.tbHersteller = DirectCast(l_Felder(0), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbModulname = DirectCast(l_Felder(1), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbModeltyp = DirectCast(l_Felder(2), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbKurzschlussstromMPP = DirectCast(l_Felder(3), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbKurzschlussstrom = DirectCast(l_Felder(4), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbWP = DirectCast(l_Felder(5), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbTKStromMPP = DirectCast(l_Felder(6), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbTKKurzschlussstrom = DirectCast(l_Felder(7), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbTKSpannungMPP = DirectCast(l_Felder(8), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbTKSpannungLeerlauf = DirectCast(l_Felder(9), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbAbmessung_Laenge = DirectCast(l_Felder(10), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbAbmessung_Breite = DirectCast(l_Felder(11), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbAbmessung_Hoehe = DirectCast(l_Felder(12), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbModulgewicht = DirectCast(l_Felder(13), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbLeistungMPP = DirectCast(l_Felder(14), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbModuleffizienz = DirectCast(l_Felder(15), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbSpannungMPP = DirectCast(l_Felder(16), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbSpannungLeerlauf = DirectCast(l_Felder(17), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbZellzahl = DirectCast(l_Felder(18), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.tbBemerkung = DirectCast(l_Felder(19), Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.cmbModultechnologie = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbModultechnologie"}
        ' Item order defines the index: 0 MONOKRISTALLIEN, 1 DUENNFILM, 2 TANDEM, the mapping the
        ' constructor summary gives for module technology.
        Me.cmbModultechnologie.Items.AddRange(New Object() {Galnelio.Typ.Zellen.MONOKRISTALLIEN, Galnelio.Typ.Zellen.DUENNFILM, Galnelio.Typ.Zellen.TANDEM})
        Me.cmbZellen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbZellen"}
        ' Lists every value of the Zellen enum in declaration order, so unlike the technology box
        ' above it also holds any further Zellen members.
        Me.cmbZellen.Items.AddRange([Enum].GetValues(GetType(Galnelio.Typ.Zellen)).Cast(Of Object)().ToArray())
        Me.cmbRahmen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbRahmen"}
        Me.cmbRahmen.Items.AddRange(Galnelio.Typ.PVModulrahmen.getPVModulrahmen())
        Me.cmbVerfuegbar = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbVerfuegbar"}
        Me.cmbVerfuegbar.Items.AddRange(New Object() {Galnelio.Typ.Entscheidung.JA, Galnelio.Typ.Entscheidung.NEIN})
        ' ThreeState lets the box show an indeterminate state besides checked and unchecked.
        Me.cbKurzeSeiteKlemmen = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbKurzeSeiteKlemmen", .ThreeState = True}
        ' Starts with an empty country list; the shown entries come later through
        ' zeigeLaenderfreigabe.
        Me.ucLaenderfreigabe = New UserLaenderfreigabe(New List(Of Laenderfreigabe.Land)) With {.Name = "ucLaenderfreigabe"}
        ' Appended after the twenty text fields, so these six controls sit below them in the
        ' stack.
        l_Felder.AddRange(New System.Windows.Forms.Control() {Me.cmbModultechnologie, Me.cmbZellen, Me.cmbRahmen, Me.cmbVerfuegbar, Me.cbKurzeSeiteKlemmen, Me.ucLaenderfreigabe})
        ' Each control's top is the sum of the heights before it: with heights of 20, 20 and 24
        ' the first three controls start at 0, 20 and 40, and the fourth at 64.
        Dim l_Y As Integer = 0
        For Each l_Feld As System.Windows.Forms.Control In l_Felder
            l_Feld.Top = l_Y
            l_Y += l_Feld.Height
            Me.pEdit.Controls.Add(l_Feld)
        Next
    End Sub

    ''' <summary>Zeigt die Länderfreigabe des Moduls (m_Freigabe, von schreibeWerte gesetzt) in ihrem Steuerelement.</summary>
    Private Sub zeigeLaenderfreigabe()
        ' Clearing first means a module without a release does not keep showing the countries of
        ' the module displayed before it.
        Me.ucLaenderfreigabe.clear()
        If Me.m_Freigabe IsNot Nothing Then Me.ucLaenderfreigabe.setze_Freigabe(Me.m_Freigabe)
    End Sub

End Class
End Namespace
