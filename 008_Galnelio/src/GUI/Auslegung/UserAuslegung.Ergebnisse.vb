Namespace GUI.Auslegung
Partial Public Class UserAuslegung

    ' Die Liste der Kombinationen (LayoutPanel_AuslegungNeu, eine Zeile UserAuslegungItem je
    ' Verschaltung) und die Ergebnisse der gewählten Kombination (Wirkungsgrad, Erträge, Autarkie,
    ' Hinweis zur Wechselrichteranzahl, Verteilung der Module), die die Seite füllt; der Designer legt
    ' sie nicht an.

    Friend WithEvents LayoutPanel_AuslegungNeu As New System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_bottomberechnung_Ergebnisse As New System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lbl_wirkungsgrad As New Galnelio.Controls.Label
    Friend WithEvents lbl_ertragMax As New Galnelio.Controls.Label
    Friend WithEvents lbl_ergebnis_PVAusgangswertMax As New Galnelio.Controls.Label
    Friend WithEvents lbl_ertragMit9 As New Galnelio.Controls.Label
    Friend WithEvents lbl_ertrag30ohneZaehlerFac As New Galnelio.Controls.Label
    Friend WithEvents lbl_autarkieProzentMax As New Galnelio.Controls.Label
    Friend WithEvents lbl_autarkieKwhMax As New Galnelio.Controls.Label
    Friend WithEvents lbl_ertragegebnis40MitBegrenzung As New Galnelio.Controls.Label
    Friend WithEvents lbl_EmpfopohlenerEinsatz As New Galnelio.Controls.Label
    Friend WithEvents ClientMisc_progressBar As New System.Windows.Forms.ProgressBar

    ''' <summary>Die Zeilen der Kombinationsliste liegen im Layout der Auslegung.</summary>
    Protected ReadOnly Property panelAuslegungKombiliste As System.Windows.Forms.TableLayoutPanel
        Get
            Return LayoutPanel_AuslegungNeu
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        legeErgebnisfelderAn()
        ' Die Zeilen der Kombinationen haben die Größe, die ihr Designer ihnen gibt (UserAuslegungItem 700 x 225);
        ' ungesetzt (0 x 0) scheitert das Zeichnen ihrer Bilder.
        m_item_sizeX = 700
        m_item_sizeY = 225
    End Sub

    ''' <summary>
    ''' Die Kombinationsliste füllt den Inhalt der Details, die Ergebnisse stehen darunter am Fuß der
    ''' Auslegung.
    ''' </summary>
    Private Sub legeErgebnisfelderAn()
        Me.LayoutPanel_AuslegungNeu.Name = "LayoutPanel_AuslegungNeu"
        Me.LayoutPanel_AuslegungNeu.AutoScroll = True
        Me.LayoutPanel_AuslegungNeu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDetailsInhalt.Controls.Add(Me.LayoutPanel_AuslegungNeu)

        Me.Panel_bottomberechnung_Ergebnisse.Name = "Panel_bottomberechnung_Ergebnisse"
        Me.Panel_bottomberechnung_Ergebnisse.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_bottomberechnung_Ergebnisse.AutoSize = True
        For Each feld As System.Windows.Forms.Control In New System.Windows.Forms.Control() {lbl_wirkungsgrad, lbl_ertragMax, lbl_ergebnis_PVAusgangswertMax, lbl_ertragMit9, lbl_ertrag30ohneZaehlerFac, lbl_autarkieProzentMax, lbl_autarkieKwhMax, lbl_ertragegebnis40MitBegrenzung, lbl_EmpfopohlenerEinsatz, ClientMisc_progressBar}
            feld.Visible = False
            Me.Panel_bottomberechnung_Ergebnisse.Controls.Add(feld)
        Next
        Me.GroupBoxAuslegung.Controls.Add(Me.Panel_bottomberechnung_Ergebnisse)
    End Sub

End Class
End Namespace
