Namespace Galnelio.PVscout

    Partial Public Class PrintRangeACPlan

        ''' <summary>Die Strichstärke (mm) der normalen Linien, wie beim Auslegungsdruck (m_penBlackAuslegungNormal, 0.25).</summary>
        Private Const NORMAL_STROKE_WIDTH As Single = 0.25F

        ''' <summary>
        ''' Die Schriften des Plans, einmal angelegt und von allen Seiten geteilt (declareFonts und die
        ''' Beschriftung des AC-Anschlussplans nehmen sie), aus den get*-Funktionen der Schriften.
        ''' </summary>
        Private Shared ReadOnly CST_fontArial2Regular As Font = getArial2Regular()
        Private Shared ReadOnly CST_fontArial4Regular As Font = getArial4Regular()
        Private Shared ReadOnly CST_fontArial5Regular As Font = getArial5Regular()
        Private Shared ReadOnly CST_fontArial6Regular As Font = getArial6Regular()
        Private Shared ReadOnly CST_fontArial8Regular As Font = getArial8Regular()
        Private Shared ReadOnly CST_fontArial10Regular As Font = getArial10Regular()
        Private Shared ReadOnly CST_fontArial12Regular As Font = getArial12Regular()
        Private Shared ReadOnly CST_fontArial13Regular As Font = getArial13Regular()
        Private Shared ReadOnly CST_fontArial16Regular As Font = getArial16Regular()
        Private Shared ReadOnly CST_fontArial6Bold As Font = getArial6Bold()
        Private Shared ReadOnly CST_fontArial8Bold As Font = getArial8Bold()
        Private Shared ReadOnly CST_fontArial10Bold As Font = getArial10Bold()
        Private Shared ReadOnly CST_fontArial12Bold As Font = getArial12Bold()
        Private Shared ReadOnly CST_fontArial21Bold As Font = getArial21Bold()
        Private Shared ReadOnly CST_fontArial18Kursiv As Font = getArialArial18Kursiv()
        Private Shared ReadOnly CST_fontArial10Kursiv As Font = getArialArial10Kursiv()

        ''' <summary>
        ''' Die Seite wird in Millimetern gezeichnet (PrintEngine setzt PageUnit auf Millimeter), so dass
        ''' ein Maß in Millimetern schon die Zeichenkoordinate ist.
        ''' </summary>
        Private Function MillimeterInPixel(ByVal p_mm As Single) As Single
            Return p_mm
        End Function

        ''' <summary>
        ''' Ein Maß des Layouts (mm) in Zeichenkoordinaten, wie MillimeterInPixel: die Seite wird in
        ''' Millimetern gezeichnet, Skaliere(1) ist also 1.
        ''' </summary>
        Private Function Skaliere(ByVal p_mm As Single) As Single
            Return Me.MillimeterInPixel(p_mm)
        End Function

        ''' <summary>
        ''' Die ganze Seite in Millimetern (Breite und Höhe nach der Ausrichtung), wie PaperSize_mm.
        ''' </summary>
        Private Function getGesamtBreite() As Size
            Return Me.PaperSize_mm
        End Function

        ''' <summary>True, wenn der Plan im Querformat gedruckt wird, wie Querformat.</summary>
        Private ReadOnly Property IsQuerformat As Boolean
            Get
                Return Me.Querformat
            End Get
        End Property

        ''' <summary>Ein Maß des Layouts (mm) in Zeichenkoordinaten, wie MillimeterInPixel.</summary>
        Private Function ConvertMM(ByVal p_mm As Single) As Single
            Return Me.MillimeterInPixel(p_mm)
        End Function

        ''' <summary>Ein Maß des Layouts (mm) im Druckbereich, wie MillimeterInPixel.</summary>
        Private Function mmToDruckbereich(ByVal p_mm As Single) As Single
            Return Me.MillimeterInPixel(p_mm)
        End Function

        ''' <summary>Die Größe, die der Text in der Schrift auf der Seite braucht (mm).</summary>
        Private Function measureString(ByVal p_text As String, ByVal p_font As Font) As SizeF
            Return PrintEngine.MeasureString(p_text, p_font)
        End Function

        ''' <summary>Die Zeichenfläche der aktuellen Seite.</summary>
        Private ReadOnly Property m_Druck_Graphics As Graphics
            Get
                Return PrintEngine.Graphics
            End Get
        End Property

        ''' <summary>
        ''' Schreibt einen Eintrag in eine Zelle der Tabelle (Lage nach p_alignment); mit p_neueZeile
        ''' rückt der Cursor wie bei Write in die nächste Zeile.
        ''' </summary>
        Private Sub druckeEintragInTabelle(ByVal p_text As String, ByVal p_font As Font, ByVal p_color As Color, ByVal p_x As Single, ByVal p_y As Single,
                                           ByVal p_width As Single, ByVal p_height As Single, ByVal p_alignment As Alignment, ByVal p_neueZeile As Boolean)
            Write(p_text, p_font, p_color, p_x, p_y, p_width, p_height, p_alignment, p_neueZeile)
        End Sub

        ''' <summary>
        ''' Schreibt einen Tabellentext schwarz in seine Zelle. Die Lage in der Zelle gibt p_alignment;
        ''' p_textAusrichtung (die Ausrichtung des Textes in sich) ist darin schon enthalten.
        ''' </summary>
        Private Sub druckeTabellenText(ByVal p_text As String, ByVal p_font As Font, ByVal p_textAusrichtung As VBVereinfacher.DrawStringAlignment, ByVal p_x As Single, ByVal p_y As Single,
                                       ByVal p_width As Single, ByVal p_height As Single, ByVal p_alignment As Alignment, ByVal p_neueZeile As Boolean)
            Write(p_text, p_font, Color.Black, p_x, p_y, p_width, p_height, p_alignment, p_neueZeile)
        End Sub

        ''' <summary>Schreibt einen Text mit dem Pinsel (einfarbig) in seine Zelle, wie druckeEintragInTabelle.</summary>
        Private Sub druckeText(ByVal p_text As String, ByVal p_font As Font, ByVal p_brush As Brush, ByVal p_x As Single, ByVal p_y As Single,
                               ByVal p_width As Single, ByVal p_height As Single, ByVal p_alignment As Alignment, ByVal p_neueZeile As Boolean)
            Dim farbe As Color = Color.Black
            If TypeOf p_brush Is SolidBrush Then
                farbe = DirectCast(p_brush, SolidBrush).Color
            End If
            Write(p_text, p_font, farbe, p_x, p_y, p_width, p_height, p_alignment, p_neueZeile)
        End Sub

        ''' <summary>Schließt einen Block mit einer Leerzeile ab und lässt p_abstand (mm) zusätzlich frei.</summary>
        Private Sub neueZeile(ByVal p_abstand As Single)
            WriteTextLine()
            m_CursorY += p_abstand
        End Sub

        ''' <summary>Ein Abstand des Layouts (mm) in Zeichenkoordinaten, wie Skaliere.</summary>
        Private Function GetHoleUebereNormKonfiguration(ByVal p_mm As Single) As Single
            Return Me.Skaliere(p_mm)
        End Function

        ''' <summary>Ein Betrag auf zwei Nachkommastellen gerundet (kaufmännisch).</summary>
        Private Function RundeWert(ByVal p_wert As Decimal) As Decimal
            Return Math.Round(p_wert, 2, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>Eine Zahl mit p_stellen Nachkommastellen und ihrer Einheit, für die Infobox des Deckblatts.</summary>
        Private Function KuerzeZahl(ByVal p_wert As Decimal, ByVal p_stellen As Integer, ByVal p_einheit As String) As String
            Return p_wert.ToString("N" & CStr(p_stellen)) & " " & p_einheit
        End Function

        ''' <summary>Der Stift der Leitungen des AC-Anschlussplans: schwarz in der normalen Strichstärke (getBlack025Solid).</summary>
        Private Function Druck_ACAnschlussplan_Pen() As Pen
            Return getBlack025Solid()
        End Function

        ''' <summary>Der gepunktete Stift des AC-Anschlussplans in der normalen Strichstärke (getBlack025Dotedt).</summary>
        Private Function Druck_ACAnschlussplan_PenDotted() As Pen
            Return getBlack025Dotedt()
        End Function

        ''' <summary>Das Symbol einer Sicherung im AC-Schaltplan, wie ZeichneSicherung.</summary>
        Private Sub zeichneSicherungsSymbol(ByVal p_TypDerSicherung As Galnelio.Typ.Sicherungstyp, ByVal p_QuerFormat As Boolean, ByVal p_Pen As Pen, ByVal p_Brush As Brush,
                                            ByVal p_Xstart As Single, ByVal p_Xende As Single, ByVal P_Xsicherung As Single, ByVal p_Y As Single, ByVal p_Breite As Single, ByVal p_Hoehe As Single)
            Me.ZeichneSicherung(p_TypDerSicherung, p_QuerFormat, p_Pen, p_Brush, p_Xstart, p_Xende, P_Xsicherung, p_Y, p_Breite, p_Hoehe)
        End Sub

        ''' <summary>Nach einer neuen Blattgröße die Ränder und Spalten des Plans neu rechnen, wie ErrechneAbstaende.</summary>
        Private Sub SetInitPaperSize()
            Me.ErrechneAbstaende()
        End Sub

        ''' <summary>Der Zuschlag (mm) zur Texthöhe eines Tabellenkopfs, in Zeichenkoordinaten wie Skaliere.</summary>
        Private Function HeaderAdditionHeight(ByVal p_mm As Single) As Single
            Return Me.Skaliere(p_mm)
        End Function

        ''' <summary>
        ''' Eine Seite des AC-Anschlussplans (drucke_ACPlan ruft sie für jede Unterseite nach dem Deckblatt):
        ''' Überschrift und Fußzeile, dazwischen oben die Schienen L1, L2, L3, N und PE, darunter in je einer
        ''' Spalte (Breite durch m_maximaleAnzahlWRAufEinerSeite, wie die Infobox sie teilt) die Wechselrichter
        ''' dieser Seite, Unterseite 1 die Wechselrichter 1 bis 4, Unterseite 2 die Wechselrichter 5 bis 8 ...:
        ''' ihre Leitungen zu den Schienen nach der Zahl ihrer Phasen, ihre Sicherungen, ihr Symbol und ihre
        ''' Infobox; unter den Infoboxen die Tabellen des Plans (Allgemeines, Hauptleitung, Ergebnisse).
        ''' </summary>
        Private Sub druckeACAnschlussplanSeite(ByVal p_rect As RectangleF)
            Dim schienen As String() = {"L1", "L2", "L3", "N", "PE"}
            Dim linienabstand As Single = 4.0F
            Dim wrSeite As Single = 20.0F
            Dim randLinie As Single = wrSeite / 5
            Dim durchmesserPunkte As Single = 1.0F
            Dim font As Font = m_Druck_ACAnschlussplan_Beschriftung_InfoWechselrichter

            Dim rect As RectangleF = Me.ACPlanDruckeUeberschrift(p_rect)
            rect.Height = Me.ACPlanDruckeFusszeile(rect).Height

            ' Die Schienen, links beschriftet (ohne Umbruch und Abschneiden).
            Dim textGroesse As SizeF = PrintEngine.MeasureString("PE", font)
            Dim format As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
            format.LineAlignment = StringAlignment.Center
            Dim randOben As Single = rect.Y + 2 * linienabstand
            For i As Integer = 0 To schienen.Length - 1
                Dim beschriftung As New RectangleF(rect.X, randOben + i * linienabstand - textGroesse.Height / 2, textGroesse.Width, textGroesse.Height)
                PrintEngine.doPrintText(schienen(i), font, m_Druck_ACAnschlussplan_Brush, beschriftung, format)
                Me.zeichneLinien(m_Druck_ACAnschlussplan_Pen, rect, beschriftung, textGroesse.Width, randOben, i, linienabstand, 3.0F)
            Next
            Me.zeichneNMarkierung(m_Druck_ACAnschlussplan_Pen, m_Druck_ACAnschlussplan_Brush, rect, textGroesse.Width, 0, linienabstand, randOben, 3)
            Me.zeichnePEmarkierung(m_Druck_ACAnschlussplan_Pen, rect, textGroesse.Width, 0, linienabstand, randOben, 4)

            ' Die Wechselrichter dieser Unterseite (die erste Unterseite nach dem Deckblatt ist 1).
            Dim spaltenBreite As Single = rect.Width / m_maximaleAnzahlWRAufEinerSeite
            Dim yPE As Single = randOben + 4 * linienabstand
            Dim yWR As Single = yPE + 30.0F
            Dim yInfobox As Single = yWR + wrSeite + 4 * textGroesse.Height
            For j As Integer = 0 To m_maximaleAnzahlWRAufEinerSeite - 1
                Dim index As Integer = (m_aktuelleUnterseite_ACPlan - 1) * m_maximaleAnzahlWRAufEinerSeite + j
                If index >= m_Projekt.Wechselrichterliste.Count Then Exit For
                Dim item As Galnelio.ACAnschlussPlan.ItemWechselrichter = m_Projekt.Wechselrichterliste(index)
                Dim phasen As Integer = item.Wechselrichter.AnzahlPhasen
                Dim xWR As Single = rect.X + j * spaltenBreite + (spaltenBreite - wrSeite) / 2

                ' Die Schienen der Phasen, an denen der Wechselrichter hängt; ohne gewählte Phasen L1 und L2.
                Dim yPhasen As New List(Of Single)
                Dim anPhase As Boolean() = {item.AnPhase1, item.AnPhase2, item.AnPhase3}
                For k As Integer = 0 To 2
                    If anPhase(k) Then yPhasen.Add(randOben + k * linienabstand)
                Next
                For k As Integer = 0 To 1
                    If yPhasen.Count < 2 AndAlso Not yPhasen.Contains(randOben + k * linienabstand) Then yPhasen.Add(randOben + k * linienabstand)
                Next

                If phasen = 3 Then
                    Me.VerbindeWechselrichterdreiphasigFuerACSchaltplan(xWR, yWR, wrSeite, randOben, linienabstand, randLinie, durchmesserPunkte)
                ElseIf phasen = 2 Then
                    Me.VerbindeWechselrichterZweiphasigFuerACSchaltplan(xWR, yWR, wrSeite, randOben, yPhasen(0), yPhasen(1), linienabstand, randLinie, durchmesserPunkte)
                Else
                    Me.VerbindeWechselrichtereinphasigFuerACSchaltplan(xWR, yWR, wrSeite, yPhasen(0), randOben + 3 * linienabstand, linienabstand, randLinie, durchmesserPunkte)
                End If

                ' Die Sicherungen liegen auf den Leitungen zwischen PE-Schiene und Wechselrichter; sie lesen
                ' den Wechselrichter unter m_Aktuellersicherung. Ohne gewählte Art hat er keine Sicherung.
                m_Aktuellersicherung = index
                Me.ZeichneSicherungenFuerACSchaltplan(xWR, yWR, wrSeite, phasen = 3, phasen = 2, font, randLinie, durchmesserPunkte, yPE, linienabstand, index, If(item.SicherungArt, Galnelio.Typ.Sicherungstyp.KEINESICHERUNG))
                Me.ZeichneWechselrichterFuerACSchaltplan(xWR, yWR, wrSeite, phasen = 3, font, index)

                ' Die Zeilen der Infobox beginnen unter ihrem Tabellenkopf (so hoch, wie druckeTabellenKopf ihn zeichnet).
                m_CursorY = yInfobox + Me.Graphics.MeasureString("X", m_fontArial8Bold).Height + Me.Skaliere(2) + 0.8F
                Me.ZeichneACSchaltplanInfobox(j, index, rect, yInfobox)
            Next

            ' Die Tabellen des Plans nebeneinander in der unteren Hälfte des Platzes unter den Wechselrichtern.
            Dim yTabellen As Single = yInfobox + (rect.Bottom - yInfobox) / 2
            Dim tabellenBreite As Single = rect.Width / 3
            Me.zeigeAllgemeinInformationenAn(New RectangleF(rect.X, yTabellen, tabellenBreite - 2, rect.Bottom - yTabellen))
            Me.zeigeHauptleitungInformationenAn(New RectangleF(rect.X + tabellenBreite, yTabellen, tabellenBreite - 2, rect.Bottom - yTabellen))
            Me.zeigeErgebnisseAn(New RectangleF(rect.X + 2 * tabellenBreite, yTabellen, tabellenBreite - 2, rect.Bottom - yTabellen))
        End Sub

        ''' <summary>
        ''' Die Zählungen des AC-Plans je Unterverteilung für den Seitenumbruch: aus den Wechselrichtern
        ''' des AC-Anschlussplans des Projekts (ACAnschlussPlan.getUnterverteilungen und
        ''' getAnzahlWechselrichterInUnterverteilung).
        ''' </summary>
        Private NotInheritable Class ACAnschlussPlanHelper

            Private Sub New()
            End Sub

            ''' <summary>Die Wechselrichter an einer Unterverteilung des Plans.</summary>
            Friend Shared Function getAnzahlWechselrichterinUnterVerteilung(ByVal p_Projekt As Projekt, ByVal p_Unterverteilung As Integer) As Integer
                If p_Projekt Is Nothing OrElse p_Projekt.ACPlan Is Nothing Then Return 0
                Return p_Projekt.ACPlan.getAnzahlWechselrichterInUnterverteilung(p_Unterverteilung)
            End Function

            ''' <summary>Die Wechselrichter an allen Unterverteilungen des Plans (ohne die direkt angeschlossenen).</summary>
            Friend Shared Function getAnzahlWechselrichterinAlleUnterVerteilungen(ByVal p_Projekt As Projekt) As Integer
                If p_Projekt Is Nothing OrElse p_Projekt.ACPlan Is Nothing Then Return 0
                Dim unterverteilungen As Integer() = p_Projekt.ACPlan.getUnterverteilungen()
                If unterverteilungen Is Nothing Then Return 0
                Dim anzahl As Integer = 0
                For Each uv As Integer In unterverteilungen
                    anzahl += p_Projekt.ACPlan.getAnzahlWechselrichterInUnterverteilung(uv)
                Next
                Return anzahl
            End Function

            ''' <summary>Ob die Wechselrichter der Unterverteilung auf eine Seite passen (höchstens die Höchstzahl je Seite).</summary>
            Friend Shared Function isAnzahlWechselrichterinUnterVerteilungdurchmaximaleAnzahlWechselrichter(ByVal p_Anzahl As Integer, ByVal p_MaximaleAnzahl As Integer) As Boolean
                Return p_MaximaleAnzahl <= 0 OrElse p_Anzahl <= p_MaximaleAnzahl
            End Function

            ''' <summary>Die Seiten einer Unterverteilung: ihre Wechselrichter durch die Höchstzahl je Seite, aufgerundet (z. B. 7 bei 3 je Seite: 3 Seiten).</summary>
            Friend Shared Function getSeitenAnzahlProUnterVerteilung(ByVal p_Projekt As Projekt, ByVal p_MaximaleAnzahl As Integer, ByVal p_Anzahl As Integer) As Integer
                If p_MaximaleAnzahl <= 0 Then Return 1
                Return CInt(Math.Ceiling(p_Anzahl / p_MaximaleAnzahl))
            End Function

        End Class

    End Class

End Namespace
