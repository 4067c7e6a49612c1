Namespace GUI.Auslegung
Partial Class UserAuslegungAlternative

    ''' <summary>
    ''' Der Designer dieser Seite stellt die Ergebnisgruppe grpAuslegungErgebnis mit ihren Werten und der
    ''' Liste pScrollerForItems um, die UserAuslegung nur deklariert (ihr Designer legt sie nicht an, der
    ''' Konstruktor warf NullReference): sie entstehen hier vor InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.grpAuslegungErgebnis = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpAuslegungErgebnis"}
        Me.labHelpMessage = New Galnelio.Controls.LabelLanguage() With {.Name = "labHelpMessage"}
        ' Die Werte stehen in zwei Spalten; wer hinter der Liste pScrollerForItems liegt (zeichneDieGeschriebenenWerte setzt sie
        ' auf Top 50), steht über ihr (labCosPhi füllt diese Seite nicht).
        Me.labGesamtLeistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labGesamtLeistung", .Location = New System.Drawing.Point(435, 52), .TextKeyDescription = "63872", .TextKeyUnit = "kWp"}
        Me.labPhasenschieflast = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labPhasenschieflast", .Location = New System.Drawing.Point(435, 26)}
        Me.labLeistungsverhaeltnis = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labLeistungsverhaeltnis", .Location = New System.Drawing.Point(20, 52), .TextKeyDescription = "9250"}
        Me.labPR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labPR", .Location = New System.Drawing.Point(20, 26), .TextKeyDescription = "63419"}
        Me.labSpezErtrag = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labSpezErtrag", .Location = New System.Drawing.Point(20, 75), .TextKeyDescription = "3194", .TextKeyUnit = "kWh/kW"}
        Me.labAnzahlWR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAnzahlWR", .Location = New System.Drawing.Point(20, 3), .TextKeyDescription = "8961"}
        Me.labAnzahlModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labAnzahlModule", .Location = New System.Drawing.Point(435, 3), .TextKeyDescription = "9092"}
        Me.labCosPhi = New Galnelio.Controls.LabelDescriptionValueUnitLanguage() With {.Name = "labCosPhi", .Location = New System.Drawing.Point(435, 75)}
        Me.pScrollerForItems = New Galnelio.Controls.Panel() With {.Name = "pScrollerForItems", .AutoScroll = True}
        Me.pDummyScrollingInner = New Galnelio.Controls.Panel() With {.Name = "pDummyScrollingInner"}
        ' the storage pie button (setAktiv places it; shown only with storage, as on the storage result page)
        Me.btnAkkuPie = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnAkkuPie", .Visible = False}
        ' die Diagrammknöpfe der Monats- und Tageswerte (zeichneDieGeschriebenenWerte zeigt sie, wenn die Werte da sind)
        Me.btnDiagramm_Monatswerte_Ertrag = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnDiagramm_Monatswerte_Ertrag", .Visible = False}
        Me.btnDiagramm_Tageswerte_Ertrag = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnDiagramm_Tageswerte_Ertrag", .Visible = False}
        Me.pScrollerForItems.Controls.Add(Me.pDummyScrollingInner)
        For Each feld As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.labHelpMessage, Me.labGesamtLeistung, Me.labPhasenschieflast, Me.labLeistungsverhaeltnis, Me.labPR, Me.labSpezErtrag, Me.labAnzahlWR, Me.labAnzahlModule, Me.labCosPhi, Me.pScrollerForItems, Me.btnAkkuPie, Me.btnDiagramm_Monatswerte_Ertrag, Me.btnDiagramm_Tageswerte_Ertrag}
            Me.grpAuslegungErgebnis.Controls.Add(feld)
        Next
        Me.Controls.Add(Me.grpAuslegungErgebnis)
        InitializeComponent()
        ' Die Schaltflächen Übernehmen, Weiter und Zurück der Ergebnisgruppe legt .2.designer danach an.
        PostInitializeComponent()
    End Sub

    ' UserAuslegungAlternative.2 nennt die Liste der Alternativen lvAlternativen; der Designer hält sie als lvListe.
    Private ReadOnly Property lvAlternativen As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

End Class
End Namespace
