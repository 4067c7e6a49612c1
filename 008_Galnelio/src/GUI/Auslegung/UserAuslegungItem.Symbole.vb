' Supplies the building blocks from which the drawing variants assemble a row, each a short
' sequence of calls to the stage routines, along with alias properties for the footer labels and
' the wiring names, setters that colour whole cable runs, and helpers for layout, header texts,
' tooltips, the context menu and handler removal. These members share the row state:
' m_Verschaltung, m_anzModule, m_Color, m_ColorHighlighting, m_penWidth, the tooltips m_tt0 and
' m_tt4, the menu items and m_reset. The stage fields must already be linked to the designer
' boxes, since the blocks, Stufenbilder and the aliases all read them. tmrReset only undoes a
' highlight that the highlighting code stored in m_reset before starting the timer.
Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem

    ' Die Varianten zeichneWrMit... (Teile 6 bis 9) zeichnen die Zeile aus diesen Bausteinen. Jeder
    ' Baustein zeichnet die Stufen, die er nennt, mit den Stufen-Routinen der Zeile (Stufe 0
    ' Wechselrichter und Netzanschluss, 1 DC-Freischalter, 2 und 3 Modulverteiler, 4 Y-Stecker,
    ' 5 PV-Generator, dazwischen die Leitungen 01 bis 45). Ein Schalter False zeichnet statt des
    ' Bauteils die durchgehende Leitung.

    Friend WithEvents tmrReset As New Timer

    ' Hintergrund einer Zeile ohne Hervorhebung: Color.Empty setzt BackColor zurück, die Zeile
    ' zeigt wieder den Hintergrund ihres Containers.
    Protected Shared ReadOnly Highlighting_Default_Color As Color = Color.Empty

    ' Beschriftungen der Stufen; der Designer legt sie nicht an.
    Friend WithEvents lblInfo0 As New Galnelio.Controls.Label
    ''' <summary>
    ''' There is one label per stage image, five for the components and five for the cables after
    ''' lblInfo0, all in left-to-right order. They are created when the row is constructed, but this
    ''' code does not place them in Controls.
    ''' </summary>
    Friend WithEvents lblInfo1 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo2 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo3 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo4 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo5 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo01 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo12 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo23 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo34 As New Galnelio.Controls.Label
    Friend WithEvents lblInfo45 As New Galnelio.Controls.Label

    ''' <summary>Der Zeitgeber zeichnet die zuletzt hervorgehobene Stufe wieder normal.</summary>
    Private Sub tmrReset_Tick(sender As Object, e As EventArgs) Handles tmrReset.Tick
        ' The timer is stopped first, so each Start produces at most one reset. m_reset is cleared
        ' after running, so a later tick with no new highlight does nothing.
        tmrReset.Stop()
        If m_reset IsNot Nothing Then
            m_reset.now()
            m_reset = Nothing
        End If
    End Sub

    ' Titel (Wechselrichter), Module, Anzahl und Speicherhinweis stehen in den Fußzeilen des Designers.
    Protected ReadOnly Property lblTitle As Galnelio.Controls.Label
        Get
            ' The footer labels carry several names each. lblAnzahlVerschaltungen and
            ' lblSummenleistung both return LblItem11, so whichever writes last wins. lblSpeicher
            ' is LblHinweis, which DrawWarningLabels shows or hides according to the MPP voltage
            ' check. lblDescription is LblItem22_Spalte, which fill writes.
            Return LblFussLinks
        End Get
    End Property

    Protected ReadOnly Property ucl_ModulVerschaltung As Galnelio.Controls.Label
        Get
            Return LblItem22_Reihe
        End Get
    End Property

    Protected ReadOnly Property lblAnzahlVerschaltungen As Galnelio.Controls.Label
        Get
            Return LblItem11
        End Get
    End Property

    Protected ReadOnly Property lblSpeicher As Galnelio.Controls.LabelLanguage
        Get
            Return LblHinweis
        End Get
    End Property

    ' Beschreibung und Summenleistung der Verkabelungszeile stehen in denselben Fußzeilen.
    Protected ReadOnly Property lblDescription As Galnelio.Controls.LabelLanguage
        Get
            Return LblItem22_Spalte
        End Get
    End Property

    Protected ReadOnly Property lblSummenleistung As Galnelio.Controls.Label
        Get
            Return LblItem11
        End Get
    End Property

    ''' <summary>
    ''' picVerkabelungMV2bisPV returns cable 45, the same box as picVerkabelungYSteckerbisPV. It is
    ''' not a separate run that skips the Y-connector.
    ''' </summary>
    Protected ReadOnly Property picVerkabelungMV2bisPV As Galnelio.Controls.PictureBox
        Get
            Return picStufe45
        End Get
    End Property

    ''' <summary>
    ''' lblMV is LblKopf3, the same label as lblMV1 for the first module distributor.
    ''' </summary>
    Protected ReadOnly Property lblMV As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf3
        End Get
    End Property

    ''' <summary>
    ''' The numbering of linie1 to linie6 does not follow the stage order: linie1 is cable 01,
    ''' linie2 is the Y-connector component (stage 4), linie3 is 12, linie4 is 34, linie5 is 45 and
    ''' linie6 is 23.
    ''' </summary>
    Protected ReadOnly Property linie1 As Galnelio.Controls.PictureBox
        Get
            Return picStufe01
        End Get
    End Property

    Protected ReadOnly Property linie2 As Galnelio.Controls.PictureBox
        Get
            Return picStufe4
        End Get
    End Property

    Protected ReadOnly Property linie3 As Galnelio.Controls.PictureBox
        Get
            Return picStufe12
        End Get
    End Property

    Protected ReadOnly Property linie4 As Galnelio.Controls.PictureBox
        Get
            Return picStufe34
        End Get
    End Property

    Protected ReadOnly Property linie5 As Galnelio.Controls.PictureBox
        Get
            Return picStufe45
        End Get
    End Property

    Protected ReadOnly Property linie6 As Galnelio.Controls.PictureBox
        Get
            Return picStufe23
        End Get
    End Property

    ''' <summary>
    ''' The six pbVerkabelung boxes are the component stages 0 to 5. These are the boxes whose click
    ''' and hover handlers entferneVerkabelungHandler detaches.
    ''' </summary>
    Protected ReadOnly Property pbVerkabelungWR As Galnelio.Controls.PictureBox
        Get
            Return picStufe0
        End Get
    End Property

    Protected ReadOnly Property pbVerkabelungDCTrennschalter As Galnelio.Controls.PictureBox
        Get
            Return picStufe1
        End Get
    End Property

    Protected ReadOnly Property pbVerkabelungMV1 As Galnelio.Controls.PictureBox
        Get
            Return picStufe2
        End Get
    End Property

    Protected ReadOnly Property pbVerkabelungMV2 As Galnelio.Controls.PictureBox
        Get
            Return picStufe3
        End Get
    End Property

    Protected ReadOnly Property pbVerkabelungYStecker As Galnelio.Controls.PictureBox
        Get
            Return picStufe4
        End Get
    End Property

    Protected ReadOnly Property pbVerkabelungPV As Galnelio.Controls.PictureBox
        Get
            Return picStufe5
        End Get
    End Property

    Private ReadOnly Property Stufenbilder As Galnelio.Controls.PictureBox()
        Get
            ' Builds a new array on every read, holding all eleven boxes in left-to-right order.
            ' If the stage fields are not linked yet, the elements are Nothing, and
            ' zeichneHintergrund would fail on the first one.
            Return New Galnelio.Controls.PictureBox() {picStufe0, picStufe01, picStufe1, picStufe12, picStufe2, picStufe23, picStufe3, picStufe34, picStufe4, picStufe45, picStufe5}
        End Get
    End Property

    ' Die Farbe einer ganzen Leitung der Verkabelungszeile: jede Teilstrecke der Leitung wird in
    ' dieser Farbe gezeichnet (wie beim Verlassen der hervorgehobenen Leitung).
    Protected WriteOnly Property FarbeWRbisPV As Color
        Set(value As Color)
            ' Colours the full run from the inverter to the generator in four segments: WR to DC
            ' disconnector, DC disconnector to MV1, MV1 to MV2, and MV2 to PV. FarbeWRbisYStecker
            ' swaps the last segment for MV2 to Y-connector. Both are write-only, so the colour is
            ' not stored here.
            faerbeVerkabelungWRbisDCTrennschalter(value)
            faerbeVerkabelungDCTrennschalterbisMV1(value)
            faerbeVerkabelungMV1bisMV2(value)
            faerbeVerkabelungMV2bisPV(value)
        End Set
    End Property

    Protected WriteOnly Property FarbeWRbisYStecker As Color
        Set(value As Color)
            faerbeVerkabelungWRbisDCTrennschalter(value)
            faerbeVerkabelungDCTrennschalterbisMV1(value)
            faerbeVerkabelungMV1bisMV2(value)
            faerbeVerkabelungMV2bisYStecker(value)
        End Set
    End Property

    Protected WriteOnly Property FarbeYSteckerbisPV As Color
        Set(value As Color)
            ' Only the single segment from the Y-connector to the generator is recoloured.
            faerbeVerkabelungYSteckerbisPV(True, value)
        End Set
    End Property

#Region "Bausteine"

    Protected Sub zeichneHintergrund(ByVal p_color As Color)
        ' Removes both Image and BackgroundImage from all eleven stage boxes, leaving the row
        ' blank before the building blocks draw it again.
        For Each bild As Galnelio.Controls.PictureBox In Stufenbilder
            bild.Image = Nothing
            bild.BackgroundImage = Nothing
        Next
    End Sub

    ''' <summary>Rahmen der Zeile in der Zeichenfarbe.</summary>
    Protected Sub zeichneRahmen(ByVal p_color As Color)
        ' new Bitmap rejects a zero width or height, and a control that has not been laid out can
        ' report either. That is why this guard exits without drawing.
        If Me.Width <= 0 OrElse Me.Height <= 0 Then Exit Sub
        Dim bmp As New Bitmap(Me.Width, Me.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            ' A fresh bitmap is fully transparent. Clearing it with BackColor first makes the row
            ' keep its own background under the frame.
            g.Clear(Me.BackColor)
            ' The rectangle is shortened by one pixel so that its right and bottom edges fall
            ' inside the bitmap. For a 200x40 row, it runs from (0,0) to (199,39). GDI+ centres a
            ' wider pen on this line, so part of a thick frame is cut off at the edge.
            g.DrawRectangle(New Pen(p_color, m_penWidth), 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
        Me.BackgroundImage = bmp
    End Sub

    Protected Sub zeichneWechselrichter(ByVal p_color As Color)
        ' zeichneWechselrichter, zeichneWR and zeichneWRSymbol are interchangeable names that each
        ' draw the whole stage-0 image in the given colour.
        zeichneStufe0(p_color)
    End Sub

    Protected Sub zeichneWR(ByVal p_color As Color)
        zeichneStufe0(p_color)
    End Sub

    Protected Sub zeichneWRSymbol(ByVal p_color As Color)
        zeichneStufe0(p_color)
    End Sub

    ''' <summary>Netzseite des Wechselrichters (links im Bild der Stufe 0).</summary>
    Protected Sub zeichneACVerbindung(ByVal p_hervorheben As Boolean, ByVal p_color As Color)
        ' The AC and grid variants also draw the full stage-0 image, and zeichneNetz always uses
        ' the row colour m_Color.
        zeichneStufe0(p_color)
    End Sub

    Protected Sub zeichneNetzVerbindung(ByVal p_hervorheben As Boolean, ByVal p_color As Color)
        zeichneStufe0(p_color)
    End Sub

    Protected Sub zeichneNetz()
        zeichneStufe0(m_Color)
    End Sub

    ''' <summary>Leitung vom Wechselrichter und der DC-Freischalter (oder die Leitung durch Stufe 1).</summary>
    Protected Sub zeichneDCFVerbindung(ByVal p_mitDCF As Boolean, ByVal p_color As Color)
        ' Cable 01 is drawn before stage 1. With p_mitDCF False, stage 1 shows the through line,
        ' so the run from the inverter stays unbroken.
        zeichneStufe01(p_color)
        zeichneStufe1(p_mitDCF, p_color)
    End Sub

    Protected Sub zeichneDCTrennschalter(ByVal p_mitDCF As Boolean, ByVal p_color As Color)
        zeichneStufe1(p_mitDCF, p_color)
    End Sub

    Protected Sub zeichneDCF(ByVal p_color As Color)
        zeichneStufe1(True, p_color)
    End Sub

    Protected Sub zeichneLeitungWR(ByVal p_color As Color)
        zeichneStufe01(p_color)
    End Sub

    Protected Sub zeichneLeitungDCFWR(ByVal p_mitLeitung As Boolean, ByVal p_color As Color)
        zeichneStufe01(p_color)
    End Sub

    ''' <summary>Ohne DC-Freischalter: Leitung vom Wechselrichter durch Stufe 1 bis zum ersten Modulverteiler.</summary>
    Protected Sub zeichneWRVerbindung(ByVal p_mitLeitung As Boolean, ByVal p_color As Color)
        ' With p_mitLeitung False, only cable 01 is drawn. With True, stage 1 becomes a through
        ' line and cable 12 is added, so the line reaches the first module distributor.
        zeichneStufe01(p_color)
        If p_mitLeitung Then
            zeichneStufe1(False, p_color)
            zeichneStufe12(p_color)
        End If
    End Sub

    Protected Sub zeichneLeitungDCF(ByVal p_mitLeitung As Boolean, ByVal p_color As Color)
        zeichneStufe12(p_color)
    End Sub

    Protected Sub zeichneLeitungWRMV1(ByVal p_mitLeitung As Boolean, ByVal p_color As Color)
        zeichneStufe12(p_color)
    End Sub

    Protected Sub zeichneLeitungMV1MV2(ByVal p_mitLeitung As Boolean, ByVal p_color As Color)
        zeichneStufe23(p_color)
    End Sub

    ''' <summary>Ohne Modulverteiler: die Strangleitung läuft durch die Stufen 12 bis 34.</summary>
    Protected Sub zeichneStrangleitung(ByVal p_color As Color)
        ' Draws five images in order (cable 12, stage 2 as a line, cable 23, stage 3 as a line,
        ' cable 34), so the string line runs without a gap from stage 1 to the Y-connector.
        zeichneStufe12(p_color)
        zeichneStufe2(False, p_color)
        zeichneStufe23(p_color)
        zeichneStufe3(False, p_color)
        zeichneStufe34(p_color)
    End Sub

    Protected Sub zeichneMV1(ByVal p_color As Color)
        ' zeichneMV1 draws the first distributor together with its outgoing cable 23. zeichneMV
        ' draws both distributors but no cables.
        zeichneStufe2(True, p_color)
        zeichneStufe23(p_color)
    End Sub

    Protected Sub zeichneMV2(ByVal p_mitMV2 As Boolean, ByVal p_color As Color)
        ' With p_mitMV2 False, stage 3 becomes a through line, while cable 34 is drawn either way.
        zeichneStufe3(p_mitMV2, p_color)
        zeichneStufe34(p_color)
    End Sub

    Protected Sub zeichneMV(ByVal p_color As Color)
        zeichneStufe2(True, p_color)
        zeichneStufe3(True, p_color)
    End Sub

    Protected Sub zeichneLeitungGenerator(ByVal p_color As Color)
        zeichneStufe34(p_color)
    End Sub

    Protected Sub zeichneLeitungYSteckerDCF(ByVal p_mitLeitung As Boolean, ByVal p_color As Color)
        zeichneStufe34(p_color)
    End Sub

    ''' <summary>Y-Stecker (oder die Leitung durch Stufe 4), die Leitungen zum Generator (zwei nach
    ''' einem Y-Stecker) und der Generator, der sie aufnimmt.</summary>
    Protected Sub zeichneYStecker(ByVal p_mitYStecker As Boolean, ByVal p_color As Color)
        ' One flag drives both stage 4 and cable 45. True draws the Y-connector with two lines to
        ' the generator, and False draws a through line with the single-line form, followed by the
        ' generator in both cases.
        zeichneStufe4(p_mitYStecker, p_color)
        zeichneStufe45(p_mitYStecker, p_color)
        zeichneStufe5(p_color)
    End Sub

    Protected Sub zeichneYStecker(ByVal p_color As Color)
        ' This overload always draws the Y-connector, which equals zeichneYStecker(True, p_color).
        zeichneYStecker(True, p_color)
    End Sub

    Protected Sub zeichneYSteckerVerbindung(ByVal p_mitYStecker As Boolean, ByVal p_color As Color)
        zeichneYStecker(p_mitYStecker, p_color)
    End Sub

    Protected Sub zeichneLeitungYStecker(ByVal p_mitYStecker As Boolean, ByVal p_color As Color)
        zeichneStufe45(p_mitYStecker, p_color)
        zeichneStufe5(p_color)
    End Sub

    Protected Sub zeichneLeitungGeneratorYStecker(ByVal p_zweiLeitungen As Boolean, ByVal p_color As Color)
        ' zeichneLeitungGeneratorYStecker and zeichneGeneratorVerbindung do the same as
        ' zeichneLeitungYStecker: cable 45 in the flagged form, then the generator.
        zeichneStufe45(p_zweiLeitungen, p_color)
        zeichneStufe5(p_color)
    End Sub

    Protected Sub zeichneGeneratorVerbindung(ByVal p_zweiLeitungen As Boolean, ByVal p_color As Color)
        zeichneStufe45(p_zweiLeitungen, p_color)
        zeichneStufe5(p_color)
    End Sub

    Protected Sub zeichneGenerator(ByVal p_color As Color)
        zeichneStufe5(p_color)
    End Sub

    Protected Sub zeichnePV(ByVal p_color As Color)
        zeichneStufe5(p_color)
    End Sub

    ''' <summary>Die Überschriften der Stufen in der Zeichenfarbe.</summary>
    Protected Sub zeichneBeschriftung(ByVal p_color As Color)
        ' Colours all six stage headers. Each one must exist, because a header that is Nothing
        ' makes the loop throw.
        For Each kopf As Galnelio.Controls.LabelLanguage In New Galnelio.Controls.LabelLanguage() {LblKopf1, LblKopf2, LblKopf3, LblKopf4, LblKopf5, LblKopf6}
            kopf.ForeColor = p_color
        Next
    End Sub

    Protected Sub zeichneBeschriftung()
        ' Uses the current row colour m_Color, so a header that was highlighted goes back to
        ' normal.
        zeichneBeschriftung(m_Color)
    End Sub

#End Region

#Region "Anordnen, Texte, Tooltips, Menü"

    ''' <summary>Die Bilder der Stufen liegen fest im Designer; die Zeile wird neu angeordnet und gezeichnet.</summary>
    Protected Sub ordneElementeAn()
        ' PerformLayout runs the layout at once, while Invalidate only queues a repaint. Neither
        ' call moves the stage boxes, because their places are fixed.
        Me.PerformLayout()
        Me.Invalidate()
    End Sub

    Protected Sub positioniereSymbole()
        ordneElementeAn()
    End Sub

    ''' <summary>Die Überschriften der Stufen nennen die Bauteile der Verschaltung.</summary>
    Protected Sub aktualisiereTexte()
        ' Without a Verschaltung, the headers stay unchanged. Without an inverter, the old
        ' inverter name remains while the module count is still written.
        If m_Verschaltung Is Nothing Then Exit Sub
        If m_Verschaltung.Wechselrichter IsNot Nothing Then
            lblWR.Text = m_Verschaltung.Wechselrichter.Name
        End If
        lblModulanzahl.Text = m_anzModule.ToString()
    End Sub

    Protected Sub aktualisiereBeschriftung()
        aktualisiereTexte()
    End Sub

    ''' <summary>Tooltips der Bauteile, die die Verschaltung hat.</summary>
    Protected Sub aktualisiereToolTips()
        If m_Verschaltung Is Nothing Then Exit Sub
        ' Each tooltip is removed before it is set again. A component that is missing from the
        ' current Verschaltung therefore leaves no stale text. Only stage 0 and stage 4 get
        ' tooltips here.
        RemoveToolTip(m_tt0)
        If m_Verschaltung.Wechselrichter IsNot Nothing Then
            ' CType throws InvalidCastException if the Verschaltung holds an inverter of another
            ' type.
            setToolTip(m_tt0, picStufe0, getWRToolTippText(CType(m_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter)))
        End If
        RemoveToolTip(m_tt4)
        If m_Verschaltung.YStecker IsNot Nothing Then
            setToolTip(m_tt4, picStufe4, getYSTToolTippText(m_Verschaltung.YStecker))
        End If
    End Sub

    Protected Sub setzeToolTips()
        aktualisiereToolTips()
    End Sub

    Protected Sub updateToolTips()
        aktualisiereToolTips()
    End Sub

    ''' <summary>Alle Einträge des Kontextmenüs wieder sichtbar und bedienbar.</summary>
    Protected Sub setzeMenueZurueck()
        ' Visibility is restored first and then the seven component items are enabled again. An
        ' item that is Nothing would make the loop throw.
        showAllContextItems()
        For Each item As Galnelio.Controls.Menue.MenuItem In New Galnelio.Controls.Menue.MenuItem() {m_pvItem, m_verschaltungItem, m_wrItem, m_MV1Item, m_MV2Item, m_YSteckerItem, m_DCFItem}
            item.Enabled = True
        Next
    End Sub

    Protected Sub aktualisiereMenue()
        setzeMenueZurueck()
    End Sub

    ''' <summary>Nimmt die Klick- und Hover-Handler der Bauteilbilder ab, bevor sie neu gesetzt werden.</summary>
    Protected Sub entferneVerkabelungHandler()
        ' RemoveHandler with a delegate that is not attached does nothing, so this may run before
        ' the first AddHandler. Without it, a second AddHandler would attach the handler twice,
        ' making every click and hover fire twice. The aliases are read at call time, so the
        ' handlers must be removed while the stage fields still point to the boxes that received
        ' them.
        RemoveHandler pbVerkabelungWR.Click, AddressOf openVerkabelungWR_click
        RemoveHandler pbVerkabelungWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
        RemoveHandler pbVerkabelungWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave
        RemoveHandler pbVerkabelungDCTrennschalter.Click, AddressOf openVerkabelungDCTrennschalter_click
        RemoveHandler pbVerkabelungDCTrennschalter.MouseEnter, AddressOf openVerkabelungDCTrennschalter_MouseEnter
        RemoveHandler pbVerkabelungDCTrennschalter.MouseLeave, AddressOf openVerkabelungDCTrennschalter_MouseLeave
        RemoveHandler pbVerkabelungMV1.Click, AddressOf openVerkabelungMV1_click
        RemoveHandler pbVerkabelungMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
        RemoveHandler pbVerkabelungMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave
        RemoveHandler pbVerkabelungMV2.Click, AddressOf openVerkabelungMV2_click
        RemoveHandler pbVerkabelungMV2.MouseEnter, AddressOf openVerkabelungMV2_MouseEnter
        RemoveHandler pbVerkabelungMV2.MouseLeave, AddressOf openVerkabelungMV2_MouseLeave
        RemoveHandler pbVerkabelungYStecker.Click, AddressOf openVerkabelungYStecker_click
        RemoveHandler pbVerkabelungYStecker.MouseEnter, AddressOf openVerkabelungYStecker_MouseEnter
        RemoveHandler pbVerkabelungYStecker.MouseLeave, AddressOf openVerkabelungYStecker_MouseLeave
        RemoveHandler pbVerkabelungPV.Click, AddressOf openVerkabelungPV_click
        RemoveHandler pbVerkabelungPV.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
        RemoveHandler pbVerkabelungPV.MouseLeave, AddressOf openVerkabelungPV_MouseLeave
    End Sub

    ''' <summary>Gestrichelter Rahmen in der Hervorhebungsfarbe um das Steuerelement.</summary>
    Protected Sub CreateBorderFromControl(ByVal p_control As Control)
        ' CreateGraphics draws straight onto the control without going through Paint, so the next
        ' repaint of the control erases the dashed border.
        If p_control Is Nothing Then Exit Sub
        Using g As Graphics = p_control.CreateGraphics()
            ControlPaint.DrawBorder(g, p_control.ClientRectangle, m_ColorHighlighting, ButtonBorderStyle.Dashed)
        End Using
    End Sub

    ''' <summary>Text aus den Sprachtabellen auf das Steuerelement.</summary>
    Protected Sub TranslateMessage(ByVal p_control As Control, ByVal p_textKey As String)
        ' The text comes from the language tables by key. A p_control that is Nothing throws
        ' before any lookup result is used.
        p_control.Text = Galnelio.Sprache.Sprache.getText(p_textKey)
    End Sub

#End Region

End Class
End Namespace
