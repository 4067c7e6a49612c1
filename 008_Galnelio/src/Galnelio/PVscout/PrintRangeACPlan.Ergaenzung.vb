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
