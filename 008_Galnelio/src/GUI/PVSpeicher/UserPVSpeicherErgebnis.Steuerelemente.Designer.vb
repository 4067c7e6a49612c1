Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt. Sie werden hier angelegt und unsichtbar angehängt; die Ergebnisfelder, die der Code
    ' füllt, bekommen ihren Platz vor der Anordnung von InitializeComponent.
    Friend WithEvents pnlVerschaltungen As Galnelio.Controls.Panel
    Friend WithEvents pnlDachElemente As Galnelio.Controls.Panel
    Friend WithEvents txtAnlageErtrag As Galnelio.Controls.TextBox
    Friend WithEvents txtAnlageErtragMitAkku As Galnelio.Controls.TextBox
    Friend WithEvents txtAnlageSpezErtragMitAkku As Galnelio.Controls.TextBox
    Friend WithEvents txtSelbstverbrauchEigenverbrauch As Galnelio.Controls.TextBox
    Friend WithEvents txtAnlageSpezErtragOhneAkku As Galnelio.Controls.TextBox
    Friend WithEvents txtAnlageErtragOhneAkku As Galnelio.Controls.TextBox
    Friend WithEvents txtSelbstverbrauchOhneAkku As Galnelio.Controls.TextBox
    Friend WithEvents labEigenverbrauch As Galnelio.Controls.LabelLanguage
    Friend WithEvents grpEigenverbrach As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpGehaltenesDachgewichtRechts As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents pgrAnlageErtrag As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtWattProAkkuKapazitaet As Galnelio.Controls.TextBox
    Friend WithEvents txtMaximaleAuslastung As Galnelio.Controls.TextBox
    Friend WithEvents txtMaximalArbeit As Galnelio.Controls.TextBox
    Friend WithEvents txtAkkkuKapazitaetFuerWintersonnenwendtag As Galnelio.Controls.TextBox
    Friend WithEvents txtMaximaleErzeugungsleistung As Galnelio.Controls.TextBox
    Friend WithEvents txtAkkuKapazitaetBeiMaxErzeugungsleistung As Galnelio.Controls.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel

    Public Sub New()
        InitializeComponent()
        InitializeSteuerelemente()
        ' Die Verschaltungen stehen in Zeilen der Größe, die ihr Designer ihnen gibt (UserAuslegungItem 700 x 225), wie in
        ' der Auslegung; ungesetzt (0 x 0) scheitert das Zeichnen ihrer Bilder.
        m_item_sizeX = 700
        m_item_sizeY = 225
    End Sub

    Private Sub InitializeSteuerelemente()
        Me.grpAuslegungErgebnis = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpAuslegungErgebnis", .Visible = False}
        Me.labHelpMessage = New Galnelio.Controls.LabelLanguage() With {.Name = "labHelpMessage", .Visible = False}
        Me.labGesamtLeistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labGesamtLeistung", .Visible = False}
        Me.labPhasenschieflast = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labPhasenschieflast", .Visible = False}
        Me.labLeistungsverhaeltnis = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labLeistungsverhaeltnis", .Visible = False}
        Me.labPR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labPR", .Visible = False}
        Me.labSpezErtrag = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labSpezErtrag", .Visible = False}
        Me.labAnzahlWR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAnzahlWR", .Visible = False}
        Me.labAnzahlModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAnzahlModule", .Visible = False}
        Me.labCosPhi = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labCosPhi", .Visible = False}
        Me.labErtragOhneAriegelung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labErtragOhneAriegelung", .Visible = False}
        Me.labAkkuIntegriert = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAkkuIntegriert", .Visible = False}
        Me.labAutarkiequote = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAutarkiequote", .Visible = False}
        Me.labEigenverbrauchsquote = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labEigenverbrauchsquote", .Visible = False}
        Me.labAkkuGroesse = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAkkuGroesse", .Visible = False}
        Me.labAkkuTyp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAkkuTyp", .Visible = False}
        Me.labAkkuHersteller = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAkkuHersteller", .Visible = False}
        Me.labGesamtertrag = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labGesamtertrag", .Visible = False}
        Me.pScrollerForItems = New Galnelio.Controls.Panel() With {.Name = "pScrollerForItems", .Visible = False}
        Me.pDummyScrollingInner = New Galnelio.Controls.Panel() With {.Name = "pDummyScrollingInner", .Visible = False}
        Me.panAkkuErgebniss = New Galnelio.Controls.Panel() With {.Name = "panAkkuErgebniss", .Visible = False}
        Me.panAkkuErgebnissDetails = New Galnelio.Controls.Panel() With {.Name = "panAkkuErgebnissDetails", .Visible = False}
        Me.btnDiagramm_Ertrag = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnDiagramm_Ertrag", .Visible = False}
        Me.btnAkkuPie = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnAkkuPie", .Visible = False}
        Me.btnHelp = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnHelp", .Visible = False}
        Me.btnDetailsMitAkku = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnDetailsMitAkku", .Visible = False}
        Me.btnDetailsOhneAkku = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnDetailsOhneAkku", .Visible = False}
        Me.pnlVerschaltungen = New Galnelio.Controls.Panel() With {.Name = "pnlVerschaltungen", .Visible = False}
        Me.pnlDachElemente = New Galnelio.Controls.Panel() With {.Name = "pnlDachElemente", .Visible = False}
        Me.txtAnlageErtrag = New Galnelio.Controls.TextBox() With {.Name = "txtAnlageErtrag", .Visible = False}
        Me.txtAnlageErtragMitAkku = New Galnelio.Controls.TextBox() With {.Name = "txtAnlageErtragMitAkku", .Visible = False}
        Me.txtAnlageSpezErtragMitAkku = New Galnelio.Controls.TextBox() With {.Name = "txtAnlageSpezErtragMitAkku", .Visible = False}
        Me.txtSelbstverbrauchEigenverbrauch = New Galnelio.Controls.TextBox() With {.Name = "txtSelbstverbrauchEigenverbrauch", .Visible = False}
        Me.txtAnlageSpezErtragOhneAkku = New Galnelio.Controls.TextBox() With {.Name = "txtAnlageSpezErtragOhneAkku", .Visible = False}
        Me.txtAnlageErtragOhneAkku = New Galnelio.Controls.TextBox() With {.Name = "txtAnlageErtragOhneAkku", .Visible = False}
        Me.txtSelbstverbrauchOhneAkku = New Galnelio.Controls.TextBox() With {.Name = "txtSelbstverbrauchOhneAkku", .Visible = False}
        Me.labEigenverbrauch = New Galnelio.Controls.LabelLanguage() With {.Name = "labEigenverbrauch", .Visible = False}
        Me.grpEigenverbrach = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpEigenverbrach", .Visible = False}
        Me.grpGehaltenesDachgewichtRechts = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpGehaltenesDachgewichtRechts", .Visible = False}
        Me.pgrAnlageErtrag = New Galnelio.Controls.LabelLanguage() With {.Name = "pgrAnlageErtrag", .Visible = False}
        Me.txtWattProAkkuKapazitaet = New Galnelio.Controls.TextBox() With {.Name = "txtWattProAkkuKapazitaet", .Visible = False}
        Me.txtMaximaleAuslastung = New Galnelio.Controls.TextBox() With {.Name = "txtMaximaleAuslastung", .Visible = False}
        Me.txtMaximalArbeit = New Galnelio.Controls.TextBox() With {.Name = "txtMaximalArbeit", .Visible = False}
        Me.txtAkkkuKapazitaetFuerWintersonnenwendtag = New Galnelio.Controls.TextBox() With {.Name = "txtAkkkuKapazitaetFuerWintersonnenwendtag", .Visible = False}
        Me.txtMaximaleErzeugungsleistung = New Galnelio.Controls.TextBox() With {.Name = "txtMaximaleErzeugungsleistung", .Visible = False}
        Me.txtAkkuKapazitaetBeiMaxErzeugungsleistung = New Galnelio.Controls.TextBox() With {.Name = "txtAkkuKapazitaetBeiMaxErzeugungsleistung", .Visible = False}
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel() With {.Name = "FlowLayoutPanel1", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.grpAuslegungErgebnis, Me.labHelpMessage, Me.labGesamtLeistung, Me.labPhasenschieflast, Me.labLeistungsverhaeltnis, Me.labPR, Me.labSpezErtrag, Me.labAnzahlWR, Me.labAnzahlModule, Me.labCosPhi, Me.labErtragOhneAriegelung, Me.labAkkuIntegriert, Me.labAutarkiequote, Me.labEigenverbrauchsquote, Me.labAkkuGroesse, Me.labAkkuTyp, Me.labAkkuHersteller, Me.labGesamtertrag, Me.pScrollerForItems, Me.pDummyScrollingInner, Me.panAkkuErgebniss, Me.panAkkuErgebnissDetails, Me.btnDiagramm_Ertrag, Me.btnAkkuPie, Me.btnHelp, Me.btnDetailsMitAkku, Me.btnDetailsOhneAkku, Me.pnlVerschaltungen, Me.pnlDachElemente, Me.txtAnlageErtrag, Me.txtAnlageErtragMitAkku, Me.txtAnlageSpezErtragMitAkku, Me.txtSelbstverbrauchEigenverbrauch, Me.txtAnlageSpezErtragOhneAkku, Me.txtAnlageErtragOhneAkku, Me.txtSelbstverbrauchOhneAkku, Me.labEigenverbrauch, Me.grpEigenverbrach, Me.grpGehaltenesDachgewichtRechts, Me.pgrAnlageErtrag, Me.txtWattProAkkuKapazitaet, Me.txtMaximaleAuslastung, Me.txtMaximalArbeit, Me.txtAkkkuKapazitaetFuerWintersonnenwendtag, Me.txtMaximaleErzeugungsleistung, Me.txtAkkuKapazitaetBeiMaxErzeugungsleistung, Me.FlowLayoutPanel1}
            Me.Controls.Add(ctrl)
        Next
        ' Die Ergebnisfelder, die zeichneDieGeschriebenenWerte füllt, stehen untereinander in der Reihenfolge, in der es sie
        ' füllt, vor gbxGesamt; in zwei Spalten in der Höhe der Liste der Alternativen (8 bis 168), die dort vor ihnen liegt.
        Dim x As Integer = 8
        Dim y As Integer = 8
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.pgrAnlageErtrag, Me.txtAnlageErtrag, Me.txtAnlageErtragMitAkku, Me.labEigenverbrauch, Me.txtAnlageSpezErtragMitAkku, Me.txtSelbstverbrauchEigenverbrauch, Me.labErtragOhneAriegelung, Me.txtAnlageSpezErtragOhneAkku, Me.txtAnlageErtragOhneAkku, Me.txtSelbstverbrauchOhneAkku}
            If y + ctrl.Height > 168 Then
                x = 188
                y = 8
            End If
            ctrl.Location = New System.Drawing.Point(x, y)
            ctrl.BringToFront()
            y += ctrl.Height + 4
        Next
    End Sub

End Class

End Namespace
