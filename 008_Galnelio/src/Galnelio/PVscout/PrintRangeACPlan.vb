Imports System.Drawing.Printing
Imports Galnelio.Druck
Imports Galnelio.PVscout
Imports Galnelio.Sprache
Imports Galnelio.CAD
Imports velterex.dto
Namespace Galnelio.PVscout

Partial Public Class PrintRangeACPlan
    Inherits PrintRange

    ''' <summary>
    ''' True while AC plan pages remain. It is set by reset, cleared by print once the plan is
    ''' finished, and read by hasMorePages and Landscape.
    ''' </summary>
    Private m_ACPlan As Boolean


    ' Aktuelle Unterseite des AC-Plans
    Private m_aktuelleUnterseite_ACPlan As Integer


    ' Breite und Höhe des Ausgabebereiches (alles was keinen Rand hat und auch kein Briefpapier beinhaltet)
    Private p_Bezugsrechteck As RectangleF

    ' Schriftart Arial Bold 10 
    Private m_fontArial10Bold As Font

    'Schriftart Arial regular 16
    Private m_fontArial16Regular As Font

    ' Schriftart Arial normal 13 
    Private m_fontArial13Regular As Font

    ' Schriftart Arial normal 12 
    Private m_fontArial12Regular As Font

    ' Schriftart Arial normal 10 
    Private m_fontArial10Regular As Font

    ' Schriftart Arial 8 Regular 
    Private m_fontArial8Regular As Font

    ' -- Schriftart Arial normal 6 
    Private m_fontArial6Regular As Font

    ' -- Schriftart Arial normal 4 
    Private m_fontArial4Regular As Font

    ' -- Schriftart Arial normal 2
    Private m_fontArial2Regular As Font

    ' Grauton
    Private m_brushGrau As SolidBrush

    ' Grauton
    Private m_brushGrauLight As SolidBrush

    ' Schwarz
    Private m_brushBlack As SolidBrush

    'Projekt
    Private m_Projekt As Projekt

    ' Graustift dick
    Private m_penBlack As Pen

    'Checkbox Pen für 'Wert geprüft',..., Pen s / w
    Private m_penCheckboxChecked As Pen

    ' Graustift dünn
    Private m_penBlackThin As Pen

    ' Schwarzer Stift für die Auslegung (sw) 
    Private m_penBlackAuslegungNormal As Pen

    ' Schwarzer Stift für die Auslegung (sw) 
    Private m_penBlackDotted As Pen

    ' Stift zum Zeichnen des DC Anschlussplan
    Private m_Druck_DCAnschlussplan_Pen As Pen

    ' Stift zum Zeichnen des DC Anschlussplan
    Private m_Druck_DCAnschlussplan_PenThinDash As Pen

    ' Schriftart Arial normal 5 
    Private m_fontArial5Regular As Font

    ' Schriftart Arial bold 8 
    Private m_fontArial8Bold As Font

    ' Schriftart Arial bold 12 
    Private m_fontArial12Bold As Font

    ' Schriftart Arial Bold 21 
    Private m_fontArial21Bold As Font

    ' Schriftart Arial kursiv 18 
    Private m_fontArial18Kursiv As Font

    ' Schriftart kursiv 10 
    Private m_fontArial10Kursiv As Font


    ' Aktuelle Y-Position im Ausdruck 
    Private m_CursorY As Single

    ' Aktuelle X-Position im Ausdruck 
    Private m_CursorX As Single

    ' Summe der X-Positionen im Ausdruck zum zählen der Spalten
    Private m_SummeX As Single

    ' Hilfsvariable: Größter bedruckter X-Wert 
    Private m_real_maxX As Integer

    ' Hilfsvariable: Größter bedruckter Y-Wert 
    Private m_real_maxY As Integer

    'Private rechter Rand SPalte 1 
    Private m_randRechts As Single

    ' Rand wo alles beginnt 
    Private m_randLinks As Single

    ' Private oberer Rand 
    Private m_randOben As Single

    ' Private unterer Rand 
    Private m_randUnten As Single

    ' Hilfsvariable Einzug der zweiten Spalte 
    Private m_randSpaltenValueLinks As Single

    'Private rechter Rand SPalte 1 
    Private m_randSpalte1v2Rechts As Single

    'Private linker Rand vor Spalte 2 
    Private m_randSpalte2v2Links As Single

    Private m_randSpalte1v3Links, m_randSpalte1v3Rechts As Single
    Private m_randSpalte2v3Links, m_randSpalte2v3Rechts As Single
    Private m_randSpalte3v3Links, m_randSpalte3v3Rechts As Single

    ' Einheitliches Maß für den Einzug im Standardtext 
    Private m_einzug_standard As Single

    ' Einheitliches Maße für den Einzug in die Spalten
    Private m_einzug_mitte As Single

    Private m_posEnde As Single

    ' Variable die bei den Modulen definiert ob es sich um die Höchstgruppe innerhalb eines Menüpunktes handelt oder nicht
    Private m_hoechsteProduktGruppe As Boolean

    ' Variable die definiert ob der Ausdruck gerade digitale Bedienoberfläche ist oder ob bestätigt wurde das der Ausdruck einem Drucker gesendet wird  
    Private m_preview As Boolean

    ' Variable wird in Verbindung mit Seitengenerator abgefragt um korrekte Paginierung bei mehreren Seiten zu erzeugen 
    Private m_printingErsteSeite As Boolean

    'Variable für den Ausdruck des Ertrages 
    Private m_Printing_Ertrag As Boolean

    ' Standardgröße für eine Print-Preview 
    Private c_printpreviewDefaulHeight As Integer

    Private c_printpreviewDefaulWidth As Integer

    ''' <summary>
    ''' Print in PrintPreview?.
    ''' </summary>
    ''' <remarks>
    ''' Print in PrintPreview
    ''' </remarks>
    Private m_PrintInProgess As Boolean

    Private m_GesamtseitenAnzahl As Integer

    Private m_aktuelleSeiteWeitereDokumente As Integer

    Private m_aktuelleSeiteAnlagenDokumentation As Integer


    Private m_GesamtseitenAnzahlWeitereDokumente As Integer

    Private m_GesamtseitenAnzahlAnlagenDokumente As Integer

    Private m_stueckliste As Galnelio.Stueckliste.BillOfMaterials

    ' Einheitliches Maß, welches von Rand zu Rand nichts bedruckbar ist durch die verwendeten Druckers, ( Harter Rand nach oben ) 
    Private m_HardMarginTop_mm As Single


    ' Einheitliches Maß 
    Private m_HardMarginLeft_mm As Single

    ' Variable für das schwarz weiß Ausdrucken 
    Private m_SWAusdruck As Boolean

    Private m_aktuelleForeColor As Color
    Private m_aktuelleBackColor As Color
    Private m_aktuelleFont As System.Drawing.Font

    ' Einheit für den Umgang mit dem Messwerten 
    Private m_einheitX As Single
    Private m_einheitY As Single

    ' Einheitliches Maß, welches den Kopfbereich komplett beinhaltet. Dieser kann je nach überprüfungspunkt anders sein
    Private m_Briefkopf_GesamtHeight_mm As Single

    ''' <summary>
    ''' Must be set before reset, which reads it once to decide m_ACPlan.
    ''' </summary>
    Private m_SeiteACPlan As Boolean

    Private m_DruckeEigenverbrauch As Boolean


    ''' <summary>
    ''' Page count handed to the multi-page print calls in print.
    ''' </summary>
    Private SeitenAnzahl_ACPlan As Integer

    Private m_fontsKey As Font
    Private m_fontsValue As Font
    Private m_fontsUnit As Font

    ' Konstante für Umrechnung von Millimeter zu Inch 
    Public Const MM_PER_INCH As Single = 25.4!

    ''' <summary>
    ''' Total sub-pages of the AC plan including the cover, taken from getACAnschlussplanGesamtSeitenAnz in reset and
    ''' init_ACPlan.
    ''' </summary>
    Private m_GesamtSeiten_ACPlan As Integer

    Private m_MustPrintVorgabe_AuslegungACPlan As Boolean

    ''' <summary>
    ''' Armed by reset. init_ACPlan does nothing while it is False and clears it when the project has no
    ''' sub-distribution; allow_ACPlan reads it.
    ''' </summary>
    Private m_MustPrint_AuslegungACPlan As Boolean

    Private m_Druck_Deckblatt_TitelRahmen_Platz As Single

    'gesamt Anzahl der Seiten vom AC Anschlussplan 
    Private m_GesamtseitenACAnschlussplan As Integer

    Private m_AnzahlGedruckterWR As Integer

    'Bereits gedruckter Wechselrichter pro Unverteilung
    Private m_BereitsGezeichneteWechselrichterProUnteverteilung As Integer

    Private m_ErsteseiteAktuelleUnterverteilung As Boolean

    ' Die Klemmennummer die gerade vor bereitet wird
    Private m_AktuelleKlemmennummer As Integer

    'Die aktuelle Seite welche für die Unterverteilungen gedruckt werden muss
    Private m_AktuelleSeiteUnterVerteilung As Integer

    'Seitenanzahl pro unterverteilung
    Private m_SeitenProUnterVerteilung As Integer

    'Zähler um den AC Anschlussplan für jeden (Wechselrichter / Unterverteilung) zu zählen
    Private m_durckeACOefter As Integer

    'Welche Sicherung wird gerade vorbereitet
    Private m_Aktuellersicherung As Integer

    'anzahl gedruckter wr pro unterverteilung
    Private m_anzGedruckterWrProUV As Integer

    'aktuelle unterverteilung key wird für abfragen der Klemme benötigt
    Private m_akutelleUnterverteilungkey As Integer

    ' Gibt die maximale anzahl der WR pro seite aus
    Private m_maximaleAnzahlWRAufEinerSeite As Integer = 4

    'Gibt die Aktuell zubereitende Verteilung an
    Private m_akutelleUnterverteilung As Integer

    Private m_akutelleWRNummerAnUV As Integer

    'Die Stifte welche für den Anschlussplan gebraucht werden.
    Private m_Druck_ACAnschlussplan_Pen As Pen
    Private m_Druck_ACAnschlussplan_PenDotted As Pen
    Private m_Druck_ACAnschlussplan_Brush As Brush

    'Die Schriftarten
    Private m_Druck_ACAnschlussplan_Beschriftung_Klein As Font
    Private m_Druck_ACAnschlussplan_Beschriftung_Gross As Font
    Private m_Druck_ACAnschlussplan_Beschriftung_Kelmmen As Font
    Private m_Druck_ACAnschlussplan_Beschriftung_InfoWechselrichter As Font

    Private m_Druck_ACAnschlussplan_Pen_schriftart_Normal As Font
    Private m_Druck_ACAnschlussplan_Pen_schriftartinfoboxbold As Font

    Private m_PaperSize_mm As Size
    Private m_Querformat As Boolean

#Region "Druck"

#Region "Font Deklaration"

    ''' <summary>
    ''' Initialisierung des Fonts für Key und Value
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub initFonts()
        Me.m_fontsKey = New System.Drawing.Font(R.VELTEREXSOLARTECHNIK, 10, FontStyle.Bold)
        Me.m_fontsValue = New System.Drawing.Font(R.VELTEREXSOLARTECHNIK, 10, FontStyle.Regular)
        Me.m_fontsUnit = New System.Drawing.Font(R.VELTEREXSOLARTECHNIK, 10, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Definierung aller Fonts
    ''' </summary>
    ''' <remarks>
    ''' Definierung aller Fonts
    ''' </remarks>
    Private Sub declareFonts()
        ' Only references are assigned, so these fields share the CST_ font objects. Disposing one
        ' of them here disposes the CST_ font itself.
        m_fontArial4Regular = CST_fontArial4Regular
        m_fontArial2Regular = CST_fontArial2Regular
        m_fontArial5Regular = CST_fontArial5Regular
        m_fontArial6Regular = CST_fontArial6Regular
        m_fontArial8Regular = CST_fontArial8Regular
        m_fontArial10Regular = CST_fontArial10Regular
        m_fontArial12Regular = CST_fontArial12Regular
        m_fontArial13Regular = CST_fontArial13Regular
        m_fontArial16Regular = CST_fontArial16Regular
        m_fontArial8Bold = CST_fontArial8Bold
        m_fontArial10Bold = CST_fontArial10Bold
        m_fontArial12Bold = CST_fontArial12Bold
        m_fontArial21Bold = CST_fontArial21Bold
        m_fontArial18Kursiv = CST_fontArial18Kursiv
        m_fontArial10Kursiv = CST_fontArial10Kursiv

    End Sub

#End Region
#Region "default Ausdrucke und Seitenanzahl"


    ' Hiermit teilt der PrintRangeHolder einem u.a. mit, ob er noch nicht fertig ist 
    Public Overrides Function hasMorePages() As Boolean

        Dim flag As Boolean = False
        ' flag is always False, so more pages are reported exactly while m_ACPlan is set.
        Return flag Or m_ACPlan

    End Function

    ' Diese Funktion benötigt der PrintRangeHolder um den Transfer des Printbereichs 
    Public Overrides Function Landscape() As Boolean

        ' Landscape is requested only while AC plan pages remain.
        If m_ACPlan Then

            Return True


        End If

        ' Bis auf explizit angegebene Abweichungen hier forciert keine Setzung des Landscape Modus
        Return False
    End Function

    ' Ränder des Ausdrucks
    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        ' The AC plan has no borders of its own and uses the default borders of the print engine.
        PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)

    End Sub
#End Region

    '.. Drucken
    ' Druckfunktion 
    Public Overrides Function print() As Boolean

        If Me.m_ACPlan Then
            ' Both branches run the same steps. A zero sub-page only means the cover comes next.
            If Me.m_aktuelleUnterseite_ACPlan = 0 Then
                If Galnelio.PrintEngine.MultiSeitenDruck Then
                    ' The page count is registered with the multi-page print before every page,
                    ' not just the first one.
                    Call PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(6), Me.SeitenAnzahl_ACPlan)
                End If

                ' print returns True for every call made while m_ACPlan was set, including the
                ' call that finishes the plan. hasMorePages reports the end afterwards through the
                ' cleared m_ACPlan.
                If Me.drucke_ACPlan(PrintEngine.doPrintFrame(True, False, PrintEngine.getText("ELECTRICAL_SINGLE_LINE_DIAGRAM"), False, False, Nothing)) Then
                    Me.m_ACPlan = False
                    Me.m_aktuelleUnterseite_ACPlan = 0
                    If Galnelio.PrintEngine.MultiSeitenDruck Then
                        ' m_ACPlan is already False here, so setMultiSeitenDrucken is told that
                        ' this section is finished.
                        Call PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(6), Me.SeitenAnzahl_ACPlan, Me.m_ACPlan)
                    End If
                End If
            Else
                If Galnelio.PrintEngine.MultiSeitenDruck Then
                    Call PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(6), Me.SeitenAnzahl_ACPlan)
                End If

                If Me.drucke_ACPlan(PrintEngine.doPrintFrame(True, False, PrintEngine.getText("ELECTRICAL_SINGLE_LINE_DIAGRAM"), False, False, Nothing)) Then
                    Me.m_ACPlan = False
                    Me.m_aktuelleUnterseite_ACPlan = 0
                    If Galnelio.PrintEngine.MultiSeitenDruck Then
                        Call PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(6), Me.SeitenAnzahl_ACPlan, Me.m_ACPlan)
                    End If
                End If
            End If

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Alle Variablen außer Projekt zurück setzen
    ''' </summary>
    ''' <remarks></remarks>
    ''' <summary>
    ''' Der AC-Anschlussplan des Projekts; p_SeiteACPlan wählt die Seiten, die nach reset()
    ''' gedruckt werden.
    ''' </summary>
    Public Sub New(ByVal p_SeiteACPlan As Boolean, ByVal p_Projekt As Projekt)
        m_SeiteACPlan = p_SeiteACPlan
        m_Projekt = p_Projekt
        initFonts()
        declareFonts()
        declarePens()
        ' Die Pinsel des Plans (Grauton, Grauton hell, Schwarz), wie der DC-Plan sie anlegt.
        m_brushGrau = New SolidBrush(Color.Gray)
        m_brushGrauLight = New SolidBrush(Color.LightGray)
        m_brushBlack = New SolidBrush(Color.Black)
    End Sub

    Public Overrides Sub reset()

        Me.m_aktuelleUnterseite_ACPlan = 0
        Me.m_AktuelleKlemmennummer = 1
        Me.m_AktuelleSeiteUnterVerteilung = 0
        Me.m_SeitenProUnterVerteilung = 0
        Me.m_durckeACOefter = 0
        Me.m_Aktuellersicherung = 0
        Me.m_anzGedruckterWrProUV = 0
        Me.m_akutelleUnterverteilungkey = 0
        Me.m_akutelleUnterverteilung = 0
        Me.m_akutelleWRNummerAnUV = 0
        Me.m_GesamtseitenACAnschlussplan = 0
        Me.m_AnzahlGedruckterWR = 0
        Me.m_BereitsGezeichneteWechselrichterProUnteverteilung = 0
        Me.m_ErsteseiteAktuelleUnterverteilung = True

        ' Damit muss das Ausdrucken des DeckBlattes definitv stattfinden.
        Me.m_MustPrint_AuslegungACPlan = True

        ' The total is read from getACAnschlussplanGesamtSeitenAnz only here and in init_ACPlan, so a later change is
        ' not seen until one of them runs again.
        Me.m_GesamtSeiten_ACPlan = Me.getACAnschlussplanGesamtSeitenAnz()

        ' Stifte und Schriften des Plans (init_ACPlan arbeitet nur, wenn reset es oben scharf gemacht hat).
        Me.init_ACPlan()

        ' allow_ACPlan reads what init_ACPlan left: without a sub-distribution the AC plan is not printed.
        Me.m_ACPlan = If(Me.m_SeiteACPlan AndAlso Me.allow_ACPlan(), True, False)

    End Sub
#End Region

    ' Druck Funktion 
    Private Function druckeACPlan(ByVal p_printingArea As RectangleF) As Boolean
        Return Me.drucke_ACPlan(p_printingArea)

    End Function


    Private Function ACPlanDruckeUeberschrift(ByVal p_rect As RectangleF) As RectangleF

        Dim m_ueberschriftHoehe As Single
        Const m_AbstandZuTabelle As Single = 2

        Dim szUeberschrift As SizeF
        szUeberschrift = PrintEngine.MeasureString("ActorTable_konfigurieren", m_fontArial10Bold)

        ' Only the height of the measured text is used, as the line height of the bold 10 font.
        ' The heading number is the sub-page counter plus one, so the cover (counter 0) would be
        ' numbered 1.
        m_ueberschriftHoehe = szUeberschrift.Height

#Region " Verzierung "

        ' These are three light grey bars. The first spans the full width plus 1 on each side. The
        ' next two start at 1/1.2 and 1/1.05 of the width and end at the same right edge. Example
        ' with width 240: the second starts 200 in and is 42 wide, and the third starts about
        ' 228.6 in and is about 13.4 wide.
        Call PrintEngine.doPrintRectangle(Me.m_brushGrauLight, p_rect.X - 1.0, p_rect.Y + 3, p_rect.Width + 2.0, m_ueberschriftHoehe)

        Call PrintEngine.doPrintRectangle(Me.m_brushGrauLight, p_rect.X - 1.0 + p_rect.Width / 1.2, p_rect.Y + 3, p_rect.Width + 2.0 - p_rect.Width / 1.2, m_ueberschriftHoehe)

        Call PrintEngine.doPrintRectangle(Me.m_brushGrauLight, p_rect.X - 1.0 + p_rect.Width / 1.05, p_rect.Y + 3, p_rect.Width + 2.0 - p_rect.Width / 1.05, m_ueberschriftHoehe)
#End Region

        ' Ausgabe der Überschrift
        PrintEngine.doPrintText(PrintEngine.getText("Bezeichnung") & " " & CStr(Me.m_aktuelleUnterseite_ACPlan + 1), Me.m_fontArial10Bold, New RectangleF(p_rect.X, p_rect.Y + 3, p_rect.Width, m_ueberschriftHoehe), PrintEngine.Alignment.CENTERED)

        ' Variable für den Rand zur Table - Bereich
        Dim rv As New RectangleF(p_rect.X, p_rect.Y + m_ueberschriftHoehe + m_AbstandZuTabelle, p_rect.Width, p_rect.Height - m_ueberschriftHoehe)

        Return rv

    End Function

    ''' <summary>
    ''' Check if PrintRange must be printing in this time of processing 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function allow_ACPlan() As Boolean


        Return Me.m_MustPrint_AuslegungACPlan

    End Function

    Private Function init_ACPlan() As Integer
        ' Nothing is reset unless reset has armed m_MustPrint_AuslegungACPlan. A successful run
        ' leaves the flag set, so calling this again in the middle of a print restarts all
        ' counters at zero.
        If Not Me.m_MustPrint_AuslegungACPlan Then
            Return 0
        End If

        ' Erst Bei Überprüfung des vorhandenseins einer Unterverteilung darf weiter gemacht werden.
        If Me.m_Projekt Is Nothing OrElse Me.m_Projekt.Unterverteilungen Is Nothing Then
            Me.m_MustPrint_AuslegungACPlan = False
            Return 0
        End If

        Me.m_aktuelleUnterseite_ACPlan = 0
        Me.m_AktuelleKlemmennummer = 0
        Me.m_AktuelleSeiteUnterVerteilung = 0
        Me.m_SeitenProUnterVerteilung = 0
        Me.m_durckeACOefter = 0
        Me.m_Aktuellersicherung = 0
        Me.m_anzGedruckterWrProUV = 0
        Me.m_akutelleUnterverteilungkey = 0
        Me.m_akutelleUnterverteilung = 0
        Me.m_akutelleWRNummerAnUV = 0
        Me.m_GesamtseitenACAnschlussplan = 0
        Me.m_AnzahlGedruckterWR = 0
        Me.m_BereitsGezeichneteWechselrichterProUnteverteilung = 0
        Me.m_ErsteseiteAktuelleUnterverteilung = True

        Me.m_GesamtSeiten_ACPlan = Me.getACAnschlussplanGesamtSeitenAnz()

        ' The brush and fonts are shared references, as in declareFonts. The two pens are built by
        ' their own functions on every call.
        Me.m_Druck_ACAnschlussplan_Brush = Me.m_brushBlack

        Me.m_Druck_ACAnschlussplan_Beschriftung_Gross = CST_fontArial10Regular

        Me.m_Druck_ACAnschlussplan_Beschriftung_Klein = CST_fontArial8Regular

        Me.m_Druck_ACAnschlussplan_Beschriftung_Kelmmen = CST_fontArial5Regular

        Me.m_Druck_ACAnschlussplan_Beschriftung_InfoWechselrichter = CST_fontArial6Regular

        Me.m_Druck_ACAnschlussplan_Pen_schriftart_Normal = CST_fontArial10Regular

        Me.m_Druck_ACAnschlussplan_Pen_schriftartinfoboxbold = CST_fontArial6Bold

        Me.m_Druck_ACAnschlussplan_PenDotted = Druck_ACAnschlussplan_PenDotted()

        Me.m_Druck_ACAnschlussplan_Pen = Druck_ACAnschlussplan_Pen()

        Return Me.m_GesamtSeiten_ACPlan

    End Function

    Private Function drucke_ACPlan(ByVal p_printingArea As RectangleF) As Boolean

        ' Sub-page 0 is always the cover, and every later call prints one diagram page.
        If Me.m_aktuelleUnterseite_ACPlan = 0 Then
            ' Ausdrucken des Deckblattes
            Me.druckeACDeckblatt(p_printingArea)
            Me.m_aktuelleUnterseite_ACPlan += 1
        Else
            ' Diagram pages after the cover start one unit lower than the given area. The cover
            ' keeps the area unchanged.
            p_printingArea.Y = p_printingArea.Y + 1

            ' Ausdrucken der einzelnen Seiten des AC-Anschlussplans
            Me.druckeACAnschlussplanSeite(p_printingArea)
            Me.m_aktuelleUnterseite_ACPlan += 1
        End If

        ' The plan ends only when the counter exactly equals m_GesamtSeiten_ACPlan, so that total
        ' must be at least 1, because the cover alone already raises the counter to 1. Example
        ' with a total of 3: the cover makes it 1, two diagram pages make it 2 and 3, and only the
        ' third call returns True.
        Return Me.m_aktuelleUnterseite_ACPlan = Me.m_GesamtSeiten_ACPlan

    End Function

    ''' <summary>
    ''' Ausdrucken des Deckblatt der einzelnen Pv-Anlage.
    ''' </summary>
    ''' <param name="p_printingArea"></param>
    ''' <remarks></remarks>
    Private Sub druckeACDeckblatt(ByVal p_printingArea As RectangleF)
        Me.ZeichneACAnschlussplanDeckblatt(p_printingArea)
    End Sub



End Class

End Namespace
