' Draws two parts of the AC connection plan cover page onto the shared print engine. One part is
' an info box with price totals. The other is the wiring diagram: a title block with a meter cell,
' then inverter, AC distribution and consumer frames, placed by whether the project has roof
' surfaces. Both methods advance the shared vertical cursor m_CursorY, so later drawing starts
' below what they emit. Layout values are absolute page units, with m_PaperSize_mm and the margins
' fixing the right edge.
Imports Galnelio.Druck.PrintEngine
Imports Galnelio.Verschattung
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports Galnelio.Berechnung
Imports Galnelio.Sprache
Imports Galnelio.Helper

Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange


    ''' <summary>
    ''' Prints a heading and key/value lines, then a labelled column at p_x_pos_IB. Each price sits
    ''' at the right page edge on its own row, and m_CursorY moves down one small-font line height
    ''' between rows.
    ''' </summary>
    Private Sub ZeichneInfasdoboxACDeckblatt(ByVal p_x_pos_IB As Single)

        Dim p_Pen As Pen = m_Druck_ACAnschlussplan_Pen
        Dim p_Brush As Brush = m_Druck_ACAnschlussplan_Brush

        'Einleitung
        Dim vSizeF As SizeF = Me.PrintEngine.MeasureString(My.Resources.DruckInfoBox, m_Druck_ACAnschlussplan_Beschriftung_Klein)
        ' The row height is the small font's height for a sample string, so every row keeps the
        ' same pitch whatever its text.
        Dim h_Klein As Single = vSizeF.Height

        vSizeF = Me.PrintEngine.MeasureString(My.Resources.DruckInfoBox, m_Druck_ACAnschlussplan_Beschriftung_Gross)
        Dim h_Gross As Single = vSizeF.Height

        ' Labels start 1 unit right of p_x_pos_IB; values end 10 units before the right margin.
        Dim x_AbstandLinks As Single = 1.0F
        Dim x_AbstandRechts As Single = 10.0F

        Dim h3 As Single = h_Gross + 2.0F * m_Druck_Deckblatt_TitelRahmen_Platz

        Dim vString As String = String.Empty

        ' The gap goes above the heading, so the heading does not touch whatever was drawn before.
        m_CursorY += m_Druck_Deckblatt_TitelRahmen_Platz

        'Zeichnen der ÜBERSCHRIFT
        Me.druckeTabellenKopf(CStr(Me.PrintEngine.GetText("DruckACPlanTitel")), False, False, True)

        vSizeF = Me.PrintEngine.MeasureString(vString, m_Druck_ACAnschlussplan_Beschriftung_Klein)
        Dim w_Wert As Single = vSizeF.Width

        'Zeichnen der Projektdaten
        vString = CStr(KuerzeZahl(Me.RundeWert(m_Projekt.Dachdatenset.Summe_WR_Ankaufspreis / 1000D), 2, Me.PrintEngine.GetText("_Euro")))
        ' Without calculated prices the value is blanked, not printed as zero, and its measured
        ' width becomes 0.
        If Not m_Projekt.Dachdatenset.Preise_berechnet Then
            vString = String.Empty
        End If

        Me.WriteKeyValueLine(CStr(Me.PrintEngine.GetText("DruckWRUeberdimensionierung")), 275.0F, vString, Alignment.RechtsMitte, True)
        Me.WriteKeyValueLine(CStr(Me.PrintEngine.GetText("DruckWRUeberdimensionierung")), 275.0F, "-", Alignment.RechtsMitte, True)

        ' The label and its value share the current m_CursorY; the cursor only moves after the
        ' value is drawn.
        Me.PrintEngine.doPrintText(Me.PrintEngine.GetText("DruckInfoBox"), m_Druck_ACAnschlussplan_Beschriftung_Klein, New Rectangle(CInt(p_x_pos_IB + x_AbstandLinks), CInt(m_CursorY), 50, 10), Global.Galnelio.Druck.PrintEngine.Alignment.LeftMiddle)

        ' Each price is divided by 1000, rounded by RundeWert, then formatted by KuerzeZahl with 2
        ' and the euro text.
        vString = CStr(KuerzeZahl(Me.RundeWert(m_Projekt.Dachdatenset.Summe_WR_Preis / 1000D), 2, Me.PrintEngine.GetText("_Euro")))
        If Not m_Projekt.Dachdatenset.Preise_berechnet Then
            vString = String.Empty
        End If

        vSizeF = Me.PrintEngine.MeasureString(vString, m_Druck_ACAnschlussplan_Beschriftung_Klein)
        w_Wert = vSizeF.Width

        ' The left edge is found by subtracting the measured width, so the text ends at the same
        ' point whatever its length. For example, width 210, right margin 15 and text 20 wide give
        ' x = 210 - 15 - 20 - 10 = 165.
        Me.PrintEngine.doPrintText(vString, m_Druck_ACAnschlussplan_Beschriftung_Klein, New Rectangle(CInt(m_PaperSize_mm.Width - m_randRechts - w_Wert - x_AbstandRechts), CInt(m_CursorY), 50, 10), Global.Galnelio.Druck.PrintEngine.Alignment.LeftMiddle)
        m_CursorY += h_Klein

        Me.PrintEngine.doPrintText(Me.PrintEngine.GetText("DruckLK"), m_Druck_ACAnschlussplan_Beschriftung_Klein, New RectangleF(p_x_pos_IB + x_AbstandLinks, m_CursorY, 50.0F, 10.0F), Global.Galnelio.Druck.PrintEngine.Alignment.LeftMiddle)

        vString = CStr(KuerzeZahl(Me.RundeWert(m_Projekt.Dachdatenset.Summe_Netto / 1000D), 2, Me.PrintEngine.GetText("_Euro")))
        If Not m_Projekt.Dachdatenset.Preise_berechnet Then
            vString = String.Empty
        End If

        vSizeF = Me.PrintEngine.MeasureString(vString, m_Druck_ACAnschlussplan_Beschriftung_Klein)
        w_Wert = vSizeF.Width

        Me.PrintEngine.doPrintText(vString, m_Druck_ACAnschlussplan_Beschriftung_Klein, New Rectangle(CInt(m_PaperSize_mm.Width - m_randRechts - w_Wert - x_AbstandRechts), CInt(m_CursorY), 50, 10), Global.Galnelio.Druck.PrintEngine.Alignment.LeftMiddle)
        m_CursorY += h_Klein

        Me.PrintEngine.doPrintText(Me.PrintEngine.GetText("DruckACPlanSumme"), m_Druck_ACAnschlussplan_Beschriftung_Klein, New RectangleF(p_x_pos_IB + x_AbstandLinks, m_CursorY, 50.0F, 10.0F), Global.Galnelio.Druck.PrintEngine.Alignment.LeftMiddle)

        vString = CStr(KuerzeZahl(Me.RundeWert(m_Projekt.Dachdatenset.Summe_Brutto / 1000D), 2, Me.PrintEngine.GetText("_Euro")))
        If Not m_Projekt.Dachdatenset.Preise_berechnet Then
            vString = String.Empty
        End If

        vSizeF = Me.PrintEngine.MeasureString(vString, m_Druck_ACAnschlussplan_Beschriftung_Klein)
        w_Wert = vSizeF.Width

        ' The last row does not advance m_CursorY, so the caller's next output starts on this
        ' row's line.
        Me.PrintEngine.doPrintText(vString, m_Druck_ACAnschlussplan_Beschriftung_Klein, New Rectangle(CInt(m_PaperSize_mm.Width - m_randRechts - w_Wert - x_AbstandRechts), CInt(m_CursorY), 50, 10), Global.Galnelio.Druck.PrintEngine.Alignment.LeftMiddle)

    End Sub


#Region "Anschlussplan"

    ''' <summary>
    ''' Lays out the AC connection plan: title block and meter cell, then inverter, distribution and
    ''' consumer frames. A second meter is added when self-consumption is printed, and the planner
    ''' logo comes last.
    ''' </summary>
    Private Sub ZeichneACAnschlussplanDeckblatt(ByVal p_printingArea As RectangleF)

        Dim AnzahlDachflaechen As Integer
        Dim PfeilBreite As Single
        Dim SpaltenBreite As Object
        Dim SpaltenStartY As Object
        Dim TitelRahmen As Rectangle
        Dim RechteckInfoDeckblatt As Rectangle
        Dim _Zelle1 As Rectangle
        Dim Format As StringFormat
        Dim x_Mitte As Single
        Dim x_Pfeil As Single
        Dim _Zelle2 As Rectangle
        Dim X_Versatz As Integer
        Dim p_Rectangle As Rectangle

        ' With a page header the diagram starts at a fixed y of 35, otherwise at the top of the
        ' printable area.
        If Druck_mit_Kopfzeile() Then
            m_CursorY = 35.0F
        Else
            m_CursorY = p_printingArea.Y
        End If

        m_CursorX = 20.0F

        'Zeichnen des Rahmens
        TitelRahmen = New Rectangle(110, CInt(m_CursorY), 170, 60)
        ' The left column, 80 wide and 140 tall, holds either the panel info or the stacked frames
        ' when there are no roof surfaces.
        RechteckInfoDeckblatt = New Rectangle(20, CInt(m_CursorY), 80, 140)

        SpaltenStartY = TitelRahmen.Height
        ' The 170-wide title block is split into twelve columns of about 14.17 units; arrow and
        ' cell sizes derive from this.
        SpaltenBreite = TitelRahmen.Width / 12

        Format = New StringFormat
        Format.Alignment = StringAlignment.Center
        Format.LineAlignment = StringAlignment.Center

        Me.druckeTabellenKopf(CStr(Me.PrintEngine.GetText("DruckACAnschlussplan")), TitelRahmen.Width, New PointF(TitelRahmen.X, TitelRahmen.Y), TitelRahmen.Y <> 0)

        ' The heading has moved m_CursorY, so the title block is re-anchored below it before
        ' anything else is positioned.
        TitelRahmen.Y = CInt(m_CursorY)

        x_Mitte = CSng(TitelRahmen.X + TitelRahmen.Width / 2)
        ' The centre is 110 + 85 = 195; the arrow starts a twentieth of a column (about 0.71)
        ' further right and is nine tenths of a column wide (about 12.75).
        x_Pfeil = TitelRahmen.X + CSng(TitelRahmen.Width / 2 + SpaltenBreite / 20)
        PfeilBreite = CSng(SpaltenBreite - SpaltenBreite / 10)
        Dim Pfeilhoehe As Single = CSng(0.15 * SpaltenStartY)
        Dim x_Spalte As Single = (x_Mitte - m_randLinks) / 3.0F

        ' The meter cell starts at the centre, is one column wide (14 after CInt) and leaves a
        ' tenth of the 60-unit height free above and below, giving height 48.
        _Zelle1 = New Rectangle(CInt(x_Mitte), CInt(TitelRahmen.Y + TitelRahmen.Height / 10), CInt(SpaltenBreite), CInt(SpaltenStartY - 2 * TitelRahmen.Height / 10))

        Me.PrintEngine.doPrintRectangle(m_Druck_ACAnschlussplan_Pen, _Zelle1)
        ' A strip one twelfth of the title height (5 units) is outlined across the top of the
        ' cell; the arrow below is centred in it.
        Me.PrintEngine.doPrintRectangle(m_Druck_ACAnschlussplan_Pen, x_Mitte, _Zelle1.Y, CSng(SpaltenBreite), CSng(SpaltenStartY / 12))
        Me.PrintEngine.doPrintText(Me.PrintEngine.GetText("DruckTitelTyp"), m_Druck_ACAnschlussplan_Beschriftung_Gross, m_Druck_ACAnschlussplan_Brush, _Zelle1, Format)

        'Zeichnen Pfeil 'Zähler'
        druckPfeilACAnschlussplanzaehler(x_Pfeil, CSng(_Zelle1.Y + SpaltenStartY / 12 / 2), PfeilBreite, CSng(SpaltenStartY / 12), CSng(SpaltenBreite / 5), False)

        ' The roof surface count decides whether the frames hang under the title block or stack in
        ' the left column.
        AnzahlDachflaechen = m_Projekt.Dachdatenset.Anzahl_Dachflaechen

        Dim WechselrichterRahmen As New RectangleF
        Dim ACVerteilerRahmen As New RectangleF
        Dim EnergieVerbraucherRahmen As New RectangleF

        If AnzahlDachflaechen > 0 Then

            ' The inverter frame is right-aligned to the title block (x = 110 + 170 - 80 = 200)
            ' and sits one configured gap below it; the distribution frame repeats that step.
            p_Rectangle = New Rectangle(TitelRahmen.X + TitelRahmen.Width - RechteckInfoDeckblatt.Width, CInt(TitelRahmen.Y + TitelRahmen.Height + GetHoleUebereNormKonfiguration(5.0F)), RechteckInfoDeckblatt.Width, 30)
            WechselrichterRahmen = p_Rectangle

            p_Rectangle = New Rectangle(CInt(WechselrichterRahmen.X), CInt(WechselrichterRahmen.Y + WechselrichterRahmen.Height + GetHoleUebereNormKonfiguration(5.0F)), CInt(WechselrichterRahmen.Width), CInt(WechselrichterRahmen.Height))
            ACVerteilerRahmen = p_Rectangle

            ' The consumer frame starts at the title block's left edge and spans the height of
            ' both frames plus the gap between them.
            p_Rectangle = New Rectangle(TitelRahmen.X, CInt(WechselrichterRahmen.Y), CInt(WechselrichterRahmen.Width), CInt(WechselrichterRahmen.Height + ACVerteilerRahmen.Height + GetHoleUebereNormKonfiguration(5.0F)))
            EnergieVerbraucherRahmen = p_Rectangle

            DrawPvWpPanels(RechteckInfoDeckblatt)

        Else

            ' Without roof surfaces the panel info is not drawn; the three frames take its column,
            ' separated by gaps of 6 and 1.5.
            p_Rectangle = New Rectangle(RechteckInfoDeckblatt.X, RechteckInfoDeckblatt.Y, RechteckInfoDeckblatt.Width, 30)
            WechselrichterRahmen = p_Rectangle

            p_Rectangle = New Rectangle(RechteckInfoDeckblatt.X, CInt(WechselrichterRahmen.Y + WechselrichterRahmen.Height + GetHoleUebereNormKonfiguration(6.0F)), CInt(WechselrichterRahmen.Width), CInt(WechselrichterRahmen.Height))
            ACVerteilerRahmen = p_Rectangle

            p_Rectangle = New Rectangle(RechteckInfoDeckblatt.X, CInt(ACVerteilerRahmen.Y + ACVerteilerRahmen.Height + GetHoleUebereNormKonfiguration(1.5F)), CInt(WechselrichterRahmen.Width), CInt(WechselrichterRahmen.Height + ACVerteilerRahmen.Height))
            EnergieVerbraucherRahmen = p_Rectangle

        End If

        ' The four parts are drawn in this order; an exception skips the rest, shows a message,
        ' and the cover page still continues.
        Try

            ZeichneACGenerator(TitelRahmen, x_Mitte, CSng(SpaltenBreite))
            ZeichneWechselrichter(WechselrichterRahmen)
            ZeichneACVerteiler(ACVerteilerRahmen)
            ZeichneEnergieVerbraucher(EnergieVerbraucherRahmen)

        Catch ex As Exception
            ModMsgBox.MsgBox(My.Resources.ExceptionAnschlussDacheinleitungVerteilungKonnteNichtGezeichnetWerdenWegenFehler, MsgBoxStyle.Information, CStr(GetProgrammTitel(False)), 0UI, 0US, 0)
        End Try

        If m_DruckeEigenverbrauch AndAlso m_Projekt.Ertragsdaten.Eigenverbrauch.Menge <> 0D Then

            ' The second meter cell is shifted 47 units right of the first, keeping the same size
            ' and strip.
            X_Versatz = 47

            _Zelle2 = New Rectangle(CInt(x_Mitte + X_Versatz), CInt(TitelRahmen.Y + TitelRahmen.Height / 10), CInt(SpaltenBreite), CInt(SpaltenStartY - 2 * TitelRahmen.Height / 10))

            ' White fill first blanks anything already drawn where the second cell goes, so its
            ' outline and text stay readable.
            Me.PrintEngine.Graphics.FillRectangle(Brushes.White, _Zelle2)
            Me.PrintEngine.doPrintRectangle(m_Druck_ACAnschlussplan_Pen, _Zelle2)
            Me.PrintEngine.doPrintRectangle(m_Druck_ACAnschlussplan_Pen, x_Mitte + X_Versatz, _Zelle1.Y, CSng(SpaltenBreite), CSng(SpaltenStartY / 12))
            Me.PrintEngine.Graphics.DrawString(CStr(Me.PrintEngine.GetText("DruckTitelTyp")), m_Druck_ACAnschlussplan_Beschriftung_Gross, m_Druck_ACAnschlussplan_Brush, _Zelle2, Format)

            ' Inside this branch the quantity is non-zero, so the last argument is always True
            ' here, unlike the False of the first arrow.
            druckPfeilACAnschlussplanzaehler(x_Pfeil + X_Versatz, CSng(_Zelle2.Y + SpaltenStartY / 12 / 2), PfeilBreite, CSng(SpaltenStartY / 12), CSng(SpaltenBreite / 5), Not m_Projekt.Ertragsdaten.Eigenverbrauch.Menge = 0D)

        End If

        ' RectangleF is a structure passed ByVal, so this shift by 1 unit only changes the local
        ' copy passed to the logo.
        p_printingArea.Offset(0.0F, 1.0F)

        ZeichneProjektantenLogo(p_printingArea)

    End Sub

#End Region

End Class
End Namespace
