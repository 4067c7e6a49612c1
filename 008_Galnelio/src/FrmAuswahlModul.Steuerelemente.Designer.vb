Imports Galnelio.Artikel

Partial Public Class FrmAuswahlModul
    Inherits FrmBase

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt. Sie werden hier angelegt und unsichtbar angehängt; die sichtbare Anordnung bleibt
    ' die von InitializeComponent.
    Friend WithEvents pnlAuswahl1 As Galnelio.Controls.Panel
    Friend WithEvents pnlAuswahl2 As Galnelio.Controls.Panel
    Friend WithEvents pnlAuswahl3 As Galnelio.Controls.Panel
    Friend WithEvents picInfoGarleren1 As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents picInfoGarleren2 As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents picInfoGarleren3 As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents PictureGalnelioModul As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents PictureDraufsicht As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents PictureModulbildDraufsicht As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents textKurzbeschreibung As Galnelio.Controls.TextBox
    Friend WithEvents textHerstellermodellBezeichnung As Galnelio.Controls.TextBox
    Friend WithEvents textModulhersteller As Galnelio.Controls.TextBox
    Friend WithEvents textModultyp As Galnelio.Controls.TextBox
    Friend WithEvents textSteckertyp As Galnelio.Controls.TextBox
    Friend WithEvents textIPbewertung As Galnelio.Controls.TextBox
    Friend WithEvents textMoeglicheLeistung As Galnelio.Controls.TextBox
    Friend WithEvents textModulflaeche As Galnelio.Controls.TextBox
    Friend WithEvents textLeistungProQMEinbruch As Galnelio.Controls.TextBox
    Friend WithEvents textEinspeiseverguetung As Galnelio.Controls.TextBox
    Friend WithEvents textLinkHersteller As Galnelio.Controls.TextBox
    Friend WithEvents textLinkInternetdatenblatt As Galnelio.Controls.TextBox
    Friend WithEvents textMaxModulbreite As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents textMaxModulhoehe As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LinkModulbild3d As Galnelio.Controls.LabelLanguage
    Friend WithEvents m_pdflink As Galnelio.Controls.LabelLanguage

    ''' <summary>
    ''' Die Herstellerauswahl des Designers (ValueString_Hersteller), unter dem Namen, den der Code liest.
    ''' </summary>
    Friend ReadOnly Property comboModulhersteller As Galnelio.Controls.ComboBox
        Get
            Return Me.ValueString_Hersteller
        End Get
    End Property

    ''' <summary>
    ''' Die Modellauswahl des Designers (ValueString_Modell): sie hält die PV-Module des gewählten Herstellers.
    ''' </summary>
    Friend ReadOnly Property comboModultyp As Galnelio.Controls.ComboBox
        Get
            Return Me.ValueString_Modell
        End Get
    End Property

    Friend ReadOnly Property comboModul As Galnelio.Controls.ComboBox
        Get
            Return Me.ValueString_Modell
        End Get
    End Property

    ''' <summary>
    ''' Der Filter der Modulauswahl (UserFilterPVModule1 des Designers), unter dem Namen, den der Code liest.
    ''' </summary>
    Friend ReadOnly Property userFilterPVModul As GUI.PVGenerator.UserFilterPVModule
        Get
            Return Me.UserFilterPVModule1
        End Get
    End Property

    ''' <summary>
    ''' Die Zeilen des Designers, in die die Moduldetails gehören (Nennleistung, Breite, Länge, Gewicht, Technologie;
    ''' die Reihenfolge der Zeilen ist die der benannten Felder von GUI/PVGenerator/FrmAuswahlModul.2, die Hilfeknöpfe
    ''' stehen neben Breite, Länge und Dicke): schreibeModuldetails schreibt sie unter diesen Namen.
    ''' </summary>
    Friend ReadOnly Property textNennleistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return Me.Label_LabelDescriptionValueUnitLanguage1
        End Get
    End Property

    Friend ReadOnly Property textModulBreite As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return Me.Label_LabelDescriptionValueUnitLanguage5
        End Get
    End Property

    Friend ReadOnly Property textModulhoehe As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return Me.Label_LabelDescriptionValueUnitLanguage13
        End Get
    End Property

    Friend ReadOnly Property textGewicht As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return Me.Label_LabelDescriptionValueUnitLanguage12
        End Get
    End Property

    Friend ReadOnly Property textFertigungsart As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return Me.Label_LabelDescriptionValueUnitLanguage3
        End Get
    End Property

    ''' <summary>
    ''' Das Fenster, das diesen Dialog geöffnet hat (Hauptfenster oder Programmeinstellungen).
    ''' </summary>
    Private Function getMainWindow() As Form
        Return Me.Owner
    End Function

    ''' <summary>
    ''' Die Herstellerauswahl unter dem Namen, mit dem die Programmeinstellungen sie füllen.
    ''' </summary>
    Friend ReadOnly Property cobModulHersteller As Galnelio.Controls.ComboBox
        Get
            Return Me.ValueString_Hersteller
        End Get
    End Property

    ''' <summary>
    ''' Die Modulauswahl dieses Dialogs (die Programmeinstellungen geben ihr über setData die Module).
    ''' </summary>
    Friend ReadOnly Property userAuswahlModul As FrmAuswahlModul
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Übernimmt die Module und zeigt die des Herstellers p_Hersteller zur Wahl.
    ''' </summary>
    Public Sub setData(ByVal p_Hersteller As Object, ByVal p_PVModule As List(Of PVModul))
        Me.schreibeWerteHerstellerAufGui(p_PVModule)
        Me.comboModultyp.Items.Clear()
        If Me.PVModulList IsNot Nothing Then fuelleComboModultyp(Me.comboModultyp, CStr(p_Hersteller), Me.PVModulList.ToArray())
    End Sub

    ''' <summary>
    ''' Das gewählte PV-Modul (Nothing, wenn keines gewählt ist).
    ''' </summary>
    Public Function GetData() As PVModul
        Return TryCast(Me.comboModul.SelectedItem, PVModul)
    End Function

    Private m_alsEigenschaftenAnzeigen As Boolean

    ''' <summary>
    ''' Der Auswahldialog als Dialog von p_parent; p_alsEigenschaftenAnzeigen wie bei setAktiv.
    ''' </summary>
    Public Sub New(ByVal p_parent As Form, ByVal p_alsEigenschaftenAnzeigen As Boolean)
        MyBase.New(p_parent, "")
        ' OK (buFrmBaseOk, im Designer mit DialogResult.OK auf den Dialog gelegt) wird gezeigt: an seinem Ok hängt OKButton_Click,
        ' FrmProgrammSetting liest DialogResult.OK (wie FrmGestellsystem.init es zeigt).
        Me.ShowOkButton = True
        InitializeComponent()
        InitializeSteuerelemente()
        m_alsEigenschaftenAnzeigen = p_alsEigenschaftenAnzeigen
        AddHandler Me.Ok, AddressOf OKButton_Click
        ' Die Wahl von Hersteller und Modell: selektiereWerteHerstellerAufGui nimmt diese Handler beim Füllen ab und hängt sie wieder an.
        AddHandler Me.comboModulhersteller.SelectedIndexChanged, AddressOf Me.comboModulhersteller_SelectedIndexChanged
        AddHandler Me.comboModultyp.SelectedIndexChanged, AddressOf Me.comboModultyp_SelectedIndexChanged
        ' Der Filter meldet sich bei den Handlern dieses Dialogs (FrmAuswahlModul.2); beim Schließen merkt er sich seine Einstellungen.
        AddHandler Me.UserFilterPVModule1.FilterPVModuleVorsotieren, AddressOf Me.UserFilterPVModule1_FilterPVModuleVorsotieren
        AddHandler Me.UserFilterPVModule1.FilterPVModuleEinstellungenSpeichern, AddressOf Me.userFilterPVModul_FilterPVModuleEinstellungenSpeichern
        AddHandler Me.UserFilterPVModule1.FilterPVModuleEinstellungenHolen, AddressOf Me.userFilterPVModul_HoleWerteVonProjekt
        AddHandler Me.UserFilterPVModule1.SindBenutzerPVModuleVorhanden, AddressOf Me.UserFilterPVModule1_SindBenutzerPVModuleVorhanden
        AddHandler Me.Closing, AddressOf Me.FrmAuswahlModul_Closing
        ' Der Filter füllt seine Listen und holt den Filter des Projekts, wie beim Betreten einer Seite (setAktiv).
        Me.userFilterPVModul.setAktiv()
    End Sub

    Private Sub InitializeSteuerelemente()
        ' schreibeModuldetails schreibt den Wert mit seiner Einheit als Text (ToWpString ...): die Zeilen zeigen ihn so.
        Me.textNennleistung.Maske = Galnelio.Globals.Enums.Maske.Text
        Me.textModulBreite.Maske = Galnelio.Globals.Enums.Maske.Text
        Me.textModulhoehe.Maske = Galnelio.Globals.Enums.Maske.Text
        Me.textGewicht.Maske = Galnelio.Globals.Enums.Maske.Text
        Me.textFertigungsart.Maske = Galnelio.Globals.Enums.Maske.Text
        Me.pnlAuswahl1 = New Galnelio.Controls.Panel() With {.Name = "pnlAuswahl1", .Visible = False}
        Me.pnlAuswahl2 = New Galnelio.Controls.Panel() With {.Name = "pnlAuswahl2", .Visible = False}
        Me.pnlAuswahl3 = New Galnelio.Controls.Panel() With {.Name = "pnlAuswahl3", .Visible = False}
        Me.picInfoGarleren1 = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "picInfoGarleren1", .Visible = False}
        Me.picInfoGarleren2 = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "picInfoGarleren2", .Visible = False}
        Me.picInfoGarleren3 = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "picInfoGarleren3", .Visible = False}
        Me.PictureGalnelioModul = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "PictureGalnelioModul", .Visible = False}
        Me.PictureDraufsicht = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "PictureDraufsicht", .Visible = False}
        Me.PictureModulbildDraufsicht = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "PictureModulbildDraufsicht", .Visible = False}
        Me.textKurzbeschreibung = New Galnelio.Controls.TextBox() With {.Name = "textKurzbeschreibung", .Visible = False}
        Me.textHerstellermodellBezeichnung = New Galnelio.Controls.TextBox() With {.Name = "textHerstellermodellBezeichnung", .Visible = False}
        Me.textModulhersteller = New Galnelio.Controls.TextBox() With {.Name = "textModulhersteller", .Visible = False}
        Me.textModultyp = New Galnelio.Controls.TextBox() With {.Name = "textModultyp", .Visible = False}
        Me.textSteckertyp = New Galnelio.Controls.TextBox() With {.Name = "textSteckertyp", .Visible = False}
        Me.textIPbewertung = New Galnelio.Controls.TextBox() With {.Name = "textIPbewertung", .Visible = False}
        Me.textMoeglicheLeistung = New Galnelio.Controls.TextBox() With {.Name = "textMoeglicheLeistung", .Visible = False}
        Me.textModulflaeche = New Galnelio.Controls.TextBox() With {.Name = "textModulflaeche", .Visible = False}
        Me.textLeistungProQMEinbruch = New Galnelio.Controls.TextBox() With {.Name = "textLeistungProQMEinbruch", .Visible = False}
        Me.textEinspeiseverguetung = New Galnelio.Controls.TextBox() With {.Name = "textEinspeiseverguetung", .Visible = False}
        Me.textLinkHersteller = New Galnelio.Controls.TextBox() With {.Name = "textLinkHersteller", .Visible = False}
        Me.textLinkInternetdatenblatt = New Galnelio.Controls.TextBox() With {.Name = "textLinkInternetdatenblatt", .Visible = False}
        Me.textMaxModulbreite = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "textMaxModulbreite", .Visible = False}
        Me.textMaxModulhoehe = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "textMaxModulhoehe", .Visible = False}
        Me.LinkModulbild3d = New Galnelio.Controls.LabelLanguage() With {.Name = "LinkModulbild3d", .Visible = False}
        Me.m_pdflink = New Galnelio.Controls.LabelLanguage() With {.Name = "m_pdflink", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.pnlAuswahl1, Me.pnlAuswahl2, Me.pnlAuswahl3, Me.picInfoGarleren1, Me.picInfoGarleren2, Me.picInfoGarleren3, Me.PictureGalnelioModul, Me.PictureDraufsicht, Me.PictureModulbildDraufsicht, Me.textKurzbeschreibung, Me.textHerstellermodellBezeichnung, Me.textModulhersteller, Me.textModultyp, Me.textSteckertyp, Me.textIPbewertung, Me.textMoeglicheLeistung, Me.textModulflaeche, Me.textLeistungProQMEinbruch, Me.textEinspeiseverguetung, Me.textLinkHersteller, Me.textLinkInternetdatenblatt, Me.textMaxModulbreite, Me.textMaxModulhoehe, Me.LinkModulbild3d, Me.m_pdflink}
            Me.Controls.Add(ctrl)
        Next
    End Sub

End Class
