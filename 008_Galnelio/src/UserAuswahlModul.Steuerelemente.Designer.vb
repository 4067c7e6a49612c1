Partial Public Class UserAuswahlModul
    Inherits Galnelio.UserControl

    ' Diese Steuerelemente erzeugt kein Designer-Teil: sie werden hier angelegt, die deklarierten
    ' untereinander angeordnet, die nur vom Code gelesenen unsichtbar.
    Friend WithEvents GroupBoxModul As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents GroupBoxAbmessung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents GroupBoxLeistung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents TBModulhersteller As Galnelio.Controls.TextBox
    Friend WithEvents TBModulbezeichnung As Galnelio.Controls.TextBox
    Friend WithEvents TBModuldimension As Galnelio.Controls.TextBox
    Friend WithEvents TBModuldicke As Galnelio.Controls.TextBox
    Friend WithEvents TbModulgewicht As Galnelio.Controls.TextBox
    Friend WithEvents TbModulgewichtFlaech As Galnelio.Controls.TextBox
    Friend WithEvents TBModulleistung As Galnelio.Controls.TextBox
    Friend WithEvents TBModulwirkungsgrad As Galnelio.Controls.TextBox
    Friend WithEvents TBModulzellen As Galnelio.Controls.TextBox
    Friend WithEvents LabelModulArt As Galnelio.Controls.LabelLanguage
    Friend WithEvents ButtonNavLanguage1 As Galnelio.Controls.ButtonNavLanguage

    ''' <summary>
    ''' Ob die Modulauswahl gerade als Navigationsschritt angezeigt wird (setDeaktiv nimmt es zurück).
    ''' </summary>
    Private IsActive As Boolean

    ''' <summary>
    ''' Das Fenster, in dem die Modulauswahl steht (wie in setAktiv: Hauptfenster oder Programmeinstellungen).
    ''' </summary>
    Private ReadOnly Property mainFrame As Form
        Get
            Return Me.ParentForm
        End Get
    End Property

    ''' <summary>
    ''' Lässt das Hauptfenster die PV-Module (mit p_Filter, Nothing = ungefiltert) an p_func übergeben, wie setAktiv.
    ''' </summary>
    Private Sub ZeigePVModule(ByVal p_frmMain As FrmMain, ByVal p_sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal p_func As schreibeWerte)
        p_frmMain.schreibeWerte(p_sender, p_Filter, p_func)
    End Sub

    Public Sub New()
        InitializeSteuerelemente()
    End Sub

    Private Sub InitializeSteuerelemente()
        Me.GroupBoxModul = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "GroupBoxModul", .Visible = False}
        Me.GroupBoxAbmessung = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "GroupBoxAbmessung", .Visible = False}
        Me.GroupBoxLeistung = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "GroupBoxLeistung", .Visible = False}
        Me.TBModulhersteller = New Galnelio.Controls.TextBox() With {.Name = "TBModulhersteller", .Visible = False}
        Me.TBModulbezeichnung = New Galnelio.Controls.TextBox() With {.Name = "TBModulbezeichnung", .Visible = False}
        Me.TBModuldimension = New Galnelio.Controls.TextBox() With {.Name = "TBModuldimension", .Visible = False}
        Me.TBModuldicke = New Galnelio.Controls.TextBox() With {.Name = "TBModuldicke", .Visible = False}
        Me.TbModulgewicht = New Galnelio.Controls.TextBox() With {.Name = "TbModulgewicht", .Visible = False}
        Me.TbModulgewichtFlaech = New Galnelio.Controls.TextBox() With {.Name = "TbModulgewichtFlaech", .Visible = False}
        Me.TBModulleistung = New Galnelio.Controls.TextBox() With {.Name = "TBModulleistung", .Visible = False}
        Me.TBModulwirkungsgrad = New Galnelio.Controls.TextBox() With {.Name = "TBModulwirkungsgrad", .Visible = False}
        Me.TBModulzellen = New Galnelio.Controls.TextBox() With {.Name = "TBModulzellen", .Visible = False}
        Me.LabelModulArt = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelModulArt", .Visible = False}
        Me.ButtonNavLanguage1 = New Galnelio.Controls.ButtonNavLanguage() With {.Name = "ButtonNavLanguage1", .Visible = False}
        Me.labArtikelnummer = New Galnelio.Controls.Label() With {.Name = "labArtikelnummer", .Location = New System.Drawing.Point(8, 8)}
        Me.labDescArtikelnummer = New Galnelio.Controls.LabelLanguage() With {.Name = "labDescArtikelnummer", .Location = New System.Drawing.Point(8, 36)}
        Me.labModultyp = New Galnelio.Controls.LabelLanguage() With {.Name = "labModultyp", .Location = New System.Drawing.Point(8, 64)}
        Me.labHersteller = New Galnelio.Controls.LabelLanguage() With {.Name = "labHersteller", .Location = New System.Drawing.Point(8, 92)}
        Me.labModulAuswahlTitel = New Galnelio.Controls.LabelLanguage() With {.Name = "labModulAuswahlTitel", .Location = New System.Drawing.Point(8, 120)}
        Me.labMPPStrom = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labMPPStrom", .Location = New System.Drawing.Point(8, 148)}
        Me.labSystemspannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labSystemspannung", .Location = New System.Drawing.Point(8, 176)}
        Me.labGewicht = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labGewicht", .Location = New System.Drawing.Point(8, 204)}
        Me.labLaenge = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labLaenge", .Location = New System.Drawing.Point(8, 232)}
        Me.labKurzschlussstrom = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labKurzschlussstrom", .Location = New System.Drawing.Point(8, 260)}
        Me.labMPPSpannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labMPPSpannung", .Location = New System.Drawing.Point(8, 288)}
        Me.labNennleistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labNennleistung", .Location = New System.Drawing.Point(8, 316)}
        Me.labDicke = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labDicke", .Location = New System.Drawing.Point(8, 344)}
        Me.labBreite = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labBreite", .Location = New System.Drawing.Point(8, 372)}
        Me.pic_pdfLink = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "pic_pdfLink", .Location = New System.Drawing.Point(8, 400)}
        Me.comboModulTyp = New Galnelio.Controls.ComboBox() With {.Name = "comboModulTyp", .Location = New System.Drawing.Point(8, 428)}
        Me.comboModulHersteller = New Galnelio.Controls.ComboBox() With {.Name = "comboModulHersteller", .Location = New System.Drawing.Point(8, 456)}
        Me.buUebernehmen = New Galnelio.Controls.ButtonNavLanguage() With {.Name = "buUebernehmen", .Location = New System.Drawing.Point(8, 484)}
        Me.buFilter = New Galnelio.Controls.ButtonNavLanguage() With {.Name = "buFilter", .Location = New System.Drawing.Point(8, 512)}
        Me.UserFilterPVModule1 = New GUI.PVGenerator.UserFilterPVModule() With {.Name = "UserFilterPVModule1", .Location = New System.Drawing.Point(8, 540)}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.GroupBoxModul, Me.GroupBoxAbmessung, Me.GroupBoxLeistung, Me.TBModulhersteller, Me.TBModulbezeichnung, Me.TBModuldimension, Me.TBModuldicke, Me.TbModulgewicht, Me.TbModulgewichtFlaech, Me.TBModulleistung, Me.TBModulwirkungsgrad, Me.TBModulzellen, Me.LabelModulArt, Me.ButtonNavLanguage1, Me.labArtikelnummer, Me.labDescArtikelnummer, Me.labModultyp, Me.labHersteller, Me.labModulAuswahlTitel, Me.labMPPStrom, Me.labSystemspannung, Me.labGewicht, Me.labLaenge, Me.labKurzschlussstrom, Me.labMPPSpannung, Me.labNennleistung, Me.labDicke, Me.labBreite, Me.pic_pdfLink, Me.comboModulTyp, Me.comboModulHersteller, Me.buUebernehmen, Me.buFilter, Me.UserFilterPVModule1}
            Me.Controls.Add(ctrl)
        Next
    End Sub

End Class
