' Provides the shared PVscout print layout helpers on top of Druck.PrintEngine: the constructor
' creates the fonts, the brush and the pen once, and the methods then lay out a page in page units
' (millimetres in the image and logo code). Most layout methods take a printing-area RectangleF,
' measure text with MeasureString, draw through doPrintText and doPrintRectangle, and return
' either the height they used or the rectangle left below them, so callers chain them down the
' page. PVscout20DruckDesign() and AusdruckSW (black-and-white output) choose fonts, alignments
' and background shading. The justified-text printer keeps its line and word position in instance
' fields between calls, so one text can continue on the next page. Repeated copies of a page are
' counted through setMultiSeitenAnzahl and setMultiSeitenDrucken, with the requested counts held
' in the shared dictAnzahlen.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Galnelio.Druck
Imports Galnelio.Forms
Imports Galnelio.Helper
Imports Galnelio.Sprache

Namespace Galnelio.PVscout
  ''' <summary>
  ''' Hält die Seiteninformationen und Funktionalitäten von denen Printengine_PVscout erben kann
  ''' </summary>
  ''' <remarks></remarks>
  Public MustInherit Class PrintEngine
    Inherits Global.Galnelio.Druck.PrintEngine

    ''' <summary>
    ''' Seiten, deren Anzahl der Anwender vorgibt; der Wert ist der Schlüssel in dictAnzahlen
    ''' (die Nummer des Druckteils in DruckAuswahl.enumWasIstZuDrucken).
    ''' </summary>
    Public Enum Seiten
      ''' <summary>
      ''' Read as Integer to look up dictAnzahlen, so the value 3 must stay equal to the number of
      ''' the matching DruckAuswahl.enumWasIstZuDrucken member.
      ''' </summary>
      Auslegung = 3
    End Enum

    ''' <summary>
    ''' Vom Anwender vorgegebene Anzahl je Druckteil (Schlüssel: Nummer des Druckteils); bis er sie
    ''' vorgibt (Präsentationsseite), jeder Teil einmal: die Bereiche lesen ihre Anzahl ungeprüft.
    ''' </summary>
    Public Shared dictAnzahlen As Dictionary(Of Integer, Integer) = System.Enum.GetValues(GetType(DruckAuswahl.enumWasIstZuDrucken)).Cast(Of Integer).ToDictionary(Function(p_Teil) p_Teil, Function(p_Teil) 1)

    ''' <summary>
    ''' The fonts are created by initFonts from the constructor, so they exist before any print
    ''' method runs. Each uses Style.Font.Allgemein.getDefaultFontFamily and differs only in size
    ''' and style.
    ''' </summary>
    Protected m_FontInfoblock As Font
    Protected m_FontInfoblockBeschreibung As Font
    Protected m_fontAnwenderdatenKopfzeile As Font
    Protected m_fontProjektdatenKopfzeile As Font
    Protected m_fontErwerbVollversionKopfzeile As Font
    Protected m_fontProjektdatenErgaenzendKopfzeile As Font
    ''' <summary>
    ''' Its size and weight are fixed when the object is built, according to PVscout20DruckDesign()
    ''' at that moment. Changing the design later does not change this font.
    ''' </summary>
    Protected m_fontHeadlineMain As Font
    Protected m_fontHeadlineSub As Font
    Protected m_fontTechnischerRahmen As Font
    Protected m_FontFusszeile As Font
    Protected m_FontFusszeileSmall As Font
    ''' <summary>
    ''' The fill and border of the main headline band drawn by doPrintHeadlineMain. The fill is
    ''' drawn first and the border on top of it.
    ''' </summary>
    Protected m_brushHauptUeberschriftBackColor As Brush
    Protected m_penHauptUeberschriftBorder As Pen

    ''' <summary>
    ''' Set only in the constructor and exposed read-only through ProjectPVscout.
    ''' </summary>
    Private m_Project As Global.Projekt

    ' Stand des Blocksatzdrucks über Seiten hinweg
    Private lastLine As Integer
    ''' <summary>
    ''' The word index inside paragraph lastLine where the next call of the justified-text printer
    ''' resumes. It goes back to 0 after each finished paragraph, after a finished text, and when
    ''' resetLastLine is passed.
    ''' </summary>
    Private lastWord As Integer
    ''' <summary>
    ''' Set True by getFontByFormat when the token it was given is a format flag. The print loops
    ''' then skip that token instead of printing it, and clear the flag again.
    ''' </summary>
    Private wortWarFlag As Boolean
    ''' <summary>
    ''' A copy of p_enableFormating for getFontByFormat. When False, flag tokens are still
    ''' recognised and skipped, but the font stays unchanged.
    ''' </summary>
    Private formatierungAktiv As Boolean
    ''' <summary>
    ''' Height kept free above the bottom of the printing area. A page break is reported once posY
    ''' reaches Bottom minus this value.
    ''' </summary>
    Private FooterSize As Single
    ''' <summary>
    ''' Written at the end of each paragraph from the bottom of the last printed line and the number
    ''' of lines printed in this call.
    ''' </summary>
    Private lastFormatedBlocktextHeight As Single
    ''' <summary>
    ''' Filled on the first call of the justified-text printer with one start flag and one end flag,
    ''' both mapped to Bold. A token switches the font only if the whole space-separated word equals
    ''' a key.
    ''' </summary>
    Private formatStartFlagList As New Dictionary(Of String, FontStyle)
    Private formatEndFlagList As New Dictionary(Of String, FontStyle)

    ''' <summary>
    ''' The base class receives the licence flag and both text lookup delegates before the fonts are
    ''' built. initFonts reads PVscout20DruckDesign(), so that setting must be decided before an
    ''' instance is created.
    ''' </summary>
    Public Sub New(ByVal p_LicensedVersion As Boolean, ByVal p_funcGetTextByTextKey As delegateGetTextByTextKey, ByVal p_funcGetTextByTextNumber As delegateGetTextByTextNumber, ByVal p_Project As Global.Projekt)
      MyBase.New(p_LicensedVersion, p_funcGetTextByTextKey, p_funcGetTextByTextNumber)
      m_Project = p_Project
      initFonts()
      initBrushes()
      initPens()
    End Sub

    ''' <summary>
    ''' Das Projekt, dessen Daten gedruckt werden.
    ''' </summary>
    Public ReadOnly Property ProjectPVscout() As Global.Projekt
      Get
        Return m_Project
      End Get
    End Property

    ''' <summary>
    ''' True, wenn der Anwender Seitenanzahlen vorgegeben hat (Mehrfachdruck einzelner Seiten).
    ''' </summary>
    Public Shared Function MultiSeitenDruck() As Boolean
      ' Checks only that dictAnzahlen is assigned, not the counts in it. With the dictionary
      ' created at class load (every part counted as 1), it returns True.
      Return dictAnzahlen IsNot Nothing
    End Function

    ''' <summary>
    ''' An instance view of the shared MultiSeitenDruck() for callers that hold an engine.
    ''' </summary>
    Public ReadOnly Property MultiSeitenModus() As Boolean
      Get
        Return MultiSeitenDruck()
      End Get
    End Property

    ''' <summary>
    ''' Zwischenüberschrift über die Breite des Bereichs; gibt die verbrauchte Höhe zurück.
    ''' </summary>
    Public Function doPrintHeadlineSub(ByVal p_auchDrucken As Boolean, ByVal p_printingArea As RectangleF, Optional ByVal p_HeadlineText As String = "") As Single
      ' Measures at the area width, so a wrapped headline reports its full height. With
      ' p_auchDrucken False, nothing is drawn and only the height comes back, which lets a caller
      ' check the space first and print afterwards.
      Dim hoehe As Single
      ' An empty headline takes no space, not even the 2-unit gap added below.
      If String.IsNullOrEmpty(p_HeadlineText) Then Return 0
      hoehe = MeasureString(p_HeadlineText, m_fontHeadlineSub, p_printingArea.Width).Height
      If p_auchDrucken Then
        doPrintText(p_HeadlineText, m_fontHeadlineSub, New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width, hoehe), Alignment.LinksOben)
      End If
      ' Adds a gap of 2 below the text. For example, a measured height of 5.3 returns 7.3.
      Return hoehe + 2
    End Function

    ''' <summary>
    ''' Zwischenüberschrift in der Schrift p_font (sonst wie doPrintHeadlineSub); gibt die verbrauchte Höhe zurück.
    ''' </summary>
    Public Function doPrintHeadlineSub(ByVal p_auchDrucken As Boolean, ByVal p_printingArea As RectangleF, ByVal p_HeadlineText As String, ByVal p_font As Font) As Single
      Dim hoehe As Single
      ' A missing font falls back to the m_fontHeadlineSub overload, so the result matches
      ' doPrintHeadlineSub for the same text.
      If p_font Is Nothing Then Return doPrintHeadlineSub(p_auchDrucken, p_printingArea, p_HeadlineText)
      If String.IsNullOrEmpty(p_HeadlineText) Then Return 0
      hoehe = MeasureString(p_HeadlineText, p_font, p_printingArea.Width).Height
      If p_auchDrucken Then
        doPrintText(p_HeadlineText, p_font, New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width, hoehe), Alignment.LinksOben)
      End If
      Return hoehe + 2
    End Function

    ''' <summary>Die Zeichenfläche der aktuellen Seite, wie Graphics.</summary>
    Public ReadOnly Property MyGraphic() As Graphics
      Get
        Return Me.Graphics
      End Get
    End Property

    ''' <summary>Verschiebt den Ursprung der Zeichenfläche um p_dx/p_dy (mm); mit den Gegenwerten wieder zurück.</summary>
    Public Sub drucke_TranslateCoordinates(ByVal p_dx As Single, ByVal p_dy As Single)
      ' Transforms add up on the Graphics, so a caller must apply the opposite offsets afterwards.
      ' printInformationOnLeftBottom ends with ResetTransform, which also clears any transform set
      ' here.
      If Me.Graphics Is Nothing Then Return
      Me.Graphics.TranslateTransform(p_dx, p_dy)
    End Sub

    ''' <summary>Dreht die Zeichenfläche um p_winkel_grad im Uhrzeigersinn (y nach unten); mit dem Gegenwinkel wieder zurück.</summary>
    Public Sub drucke_dreheZeichnungImUhrzeigersinn(ByVal p_winkel_grad As Single)
      ' GDI+ rotates positive angles clockwise because y grows downward. A rotation is undone by
      ' calling this again with the negated angle.
      If Me.Graphics Is Nothing Then Return
      Me.Graphics.RotateTransform(p_winkel_grad)
    End Sub

    ''' <summary>Ein Linienzug durch die Punkte; ohne Zeichenfläche nichts.</summary>
    Public Sub DrawLines(ByVal p_pen As Pen, ByVal p_punkte() As PointF)
      ' Graphics.DrawLines needs at least two points, so shorter or missing arrays are ignored
      ' instead of being passed on.
      If Me.Graphics Is Nothing OrElse p_punkte Is Nothing OrElse p_punkte.Length < 2 Then Return
      Me.Graphics.DrawLines(p_pen, p_punkte)
    End Sub

    ''' <summary>Schreibt den Text in das Rechteck, wie doPrintText.</summary>
    Public Sub DrawText(ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF, ByVal p_Alignment As Alignment)
      ' Draws with the default text brush, as doPrintText does. doPrintHinweis below does the
      ' same.
      Me.doPrintText(p_text, p_font, p_rect, p_Alignment)
    End Sub

    ''' <summary>Ein Hinweistext in seinem Rechteck, wie doPrintText.</summary>
    Public Sub doPrintHinweis(ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF, ByVal p_Alignment As Alignment)
      Me.doPrintText(p_text, p_font, p_rect, p_Alignment)
    End Sub

    ''' <summary>Ein Bild in das Rechteck (mm), wie doPrintImage.</summary>
    Public Sub DrawImage(ByVal p_image As Image, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      ' Position and size are passed straight to doPrintImage, with no scaling to the image's
      ' aspect ratio.
      Me.doPrintImage(p_image, p_x, p_y, p_width, p_height)
    End Sub

    ''' <summary>Eine Zwischenüberschrift in der eigenen Schrift, wie doPrintHeadlineSub mit Schrift.</summary>
    Public Function doPrintHeadlineCustom(ByVal p_auchDrucken As Boolean, ByVal p_printingArea As RectangleF, ByVal p_HeadlineText As String, ByVal p_font As Font) As Single
      ' Passing Nothing as the font uses m_fontHeadlineSub. Like doPrintHeadlineSub, it returns
      ' the used height plus 2.
      Return Me.doPrintHeadlineSub(p_auchDrucken, p_printingArea, p_HeadlineText, p_font)
    End Function

    ''' <summary>Der Bereich unter einem gedruckten Teil, wie transformRectangleF.</summary>
    Public Function verschiebeBereich(ByVal p_rect As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
      ' Gives the rectangle shifted by p_dx and p_dy, as used to step from a printed part to the
      ' area below it. moveArea returns the same result.
      Return transformRectangleF(p_rect, p_dx, p_dy)
    End Function

    ''' <summary>Der Bereich unter einem gedruckten Teil, wie transformRectangleF.</summary>
    Public Function moveArea(ByVal p_rect As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
      Return transformRectangleF(p_rect, p_dx, p_dy)
    End Function

    ''' <summary>
    ''' Maßpfeil von p_pt1 nach p_pt2 mit je einer gefüllten Spitze (Breite p_spitzeBreite, Länge
    ''' p_spitzeLaenge) an beiden Enden, die in die angegebene Richtung zeigt.
    ''' </summary>
    Public Sub DrawDimensionArrow(ByVal p_pen As Pen, ByVal p_pt1 As PointF, ByVal p_richtung1 As DimensionArrowHeadDirection, ByVal p_pt2 As PointF, ByVal p_richtung2 As DimensionArrowHeadDirection, ByVal p_penSpitze As Pen, ByVal p_spitzeBreite As Single, ByVal p_spitzeLaenge As Single)
      ' The line is drawn first and both heads after it, so the filled triangles cover the line
      ' ends. The heads take their colour from p_penSpitze, not from p_pen.
      Me.doPrintLine(p_pen, p_pt1, p_pt2)
      Me.doPrintPfeilspitze(p_penSpitze, p_pt1, p_richtung1, p_spitzeBreite, p_spitzeLaenge)
      Me.doPrintPfeilspitze(p_penSpitze, p_pt2, p_richtung2, p_spitzeBreite, p_spitzeLaenge)
    End Sub

    ''' <summary>
    ''' Draws a filled triangle whose tip lies on p_spitze and whose base lies p_laenge back along
    ''' the opposite direction, p_breite wide.
    ''' </summary>
    Private Sub doPrintPfeilspitze(ByVal p_pen As Pen, ByVal p_spitze As PointF, ByVal p_richtung As DimensionArrowHeadDirection, ByVal p_breite As Single, ByVal p_laenge As Single)
      Dim dx As Single = 0
      Dim dy As Single = 0
      ' A non-positive width or length draws no head, but the line itself is already drawn.
      If p_breite <= 0 OrElse p_laenge <= 0 Then Return
      ' dx and dy form a unit step from the tip toward the base, against the arrow direction. Up
      ' uses +1 in y because y grows downward. A value outside the four cases leaves both at 0, so
      ' all three corners fall on the tip.
      Select Case p_richtung
        Case DimensionArrowHeadDirection.Up : dy = 1
        Case DimensionArrowHeadDirection.Down : dy = -1
        Case DimensionArrowHeadDirection.Left : dx = 1
        Case DimensionArrowHeadDirection.Right : dx = -1
      End Select
      ' Die Spitze liegt am Punkt, die Grundseite um p_laenge entgegen der Richtung.
      Dim basis As New PointF(p_spitze.X + dx * p_laenge, p_spitze.Y + dy * p_laenge)
      ' The base corners sit half the width off the base point, at right angles to the direction,
      ' which is why dx and dy swap places. For example, a tip at (10,10) pointing Up with length
      ' 3 and width 2 has its base at (10,13) and corners at (11,13) and (9,13).
      Dim punkte() As PointF = {p_spitze, New PointF(basis.X + dy * p_breite / 2, basis.Y + dx * p_breite / 2), New PointF(basis.X - dy * p_breite / 2, basis.Y - dx * p_breite / 2)}
      ' The triangle is filled with a solid brush in the colour of the pen.
      Me.doPrintPolyGon(New SolidBrush(p_pen.Color), punkte)
    End Sub

    ' Vorgaben für die Schriftarten im Header oder Footer
    ' alle Variablen können nur einmal initalisiert werden, nach aufruf der init Funktionen
    Private Sub initFonts()

      ' The info-block pair differs only in weight: regular for values and bold for descriptions,
      ' as used by doPrintDreispaltig and doPrintDreispaltigBeschreibungFett.
      m_FontInfoblock = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular)
      m_FontInfoblockBeschreibung = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Bold)
      m_fontAnwenderdatenKopfzeile = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_mediumSize, FontStyle.Regular)
      m_fontProjektdatenKopfzeile = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_XtraLargeSize, FontStyle.Bold)
      m_fontErwerbVollversionKopfzeile = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_XtraLargeSize, FontStyle.Bold)
      m_fontProjektdatenErgaenzendKopfzeile = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_smallSize, FontStyle.Regular)

      ' The 2.0 print design uses an extra-huge regular main headline, while the other design uses
      ' giant bold.
      If PVscout20DruckDesign() Then
        m_fontHeadlineMain = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_XtraHugeSize, FontStyle.Regular)
      Else
        m_fontHeadlineMain = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_GiantSize, FontStyle.Bold)
      End If

      m_fontHeadlineSub = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_XtraLargeSize, FontStyle.Bold)
      m_fontTechnischerRahmen = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_smallSize, FontStyle.Regular)
      m_FontFusszeile = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_MediumSmallSize, FontStyle.Regular)
      m_FontFusszeileSmall = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_smallSize, FontStyle.Regular)

    End Sub

    ' alle Variablen können nur einmal initalisiert werden, nach aufruf der init Funktionen
    Private Sub initBrushes()
      ' Light grey behind the main headline. It is used regardless of AusdruckSW.
      Me.m_brushHauptUeberschriftBackColor = New SolidBrush(Color.LightGray)
    End Sub

    ' alle Variablen können nur einmal initalisiert werden, nach aufruf der init Funktionen
    Private Sub initPens()
      ' A 0.1-wide black border in page units.
      Me.m_penHauptUeberschriftBorder = New Pen(Color.Black, 0.1F)
    End Sub

    ''' <summary>
    ''' nimmt den Textschlüssel und gibt einen Text zurück
    ''' </summary>
    ''' <param name="p_TextKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function getText(ByVal p_TextKey As String) As String

      ' Without a lookup delegate the key itself is returned, so the printout shows raw keys
      ' instead of failing.
      If m_funcGetTextByTextKey Is Nothing Then
        Return p_TextKey
      End If

      Return m_funcGetTextByTextKey(p_TextKey)

    End Function

    ''' <summary>
    ''' nimmt die Textnummer und gibt einen Text zurück
    ''' </summary>
    ''' <param name="p_TextNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function getText(ByVal p_TextNumber As Integer) As String

      ' Without a lookup delegate the number is printed as text.
      If m_funcGetTextByTextNumber Is Nothing Then
        Return p_TextNumber.ToString
      End If

      Return m_funcGetTextByTextNumber(p_TextNumber)

    End Function

    ''' <summary>
    ''' Drucken von Informationen im status Bereich.
    ''' </summary>
    ''' <param name="p_strInformation"></param>
    ''' <param name="p_add"></param>
    ''' <remarks></remarks>
    Public Overrides Sub printInformationOnLeftBottom(ByVal p_strInformation As String, ByVal p_add As Boolean)

      Dim Information As String
      Dim oTexts() As String

      ' The product name and version are joined by ChrW(1120).
      Information = Application.ProductName & ChrW(1120) & Application.ProductVersion.ToString

      ' Seven parts in order: name and version, ChrW(1120), page number, ChrW(362), page number
      ' within the print range, ChrW(362), total page count.
      ReDim oTexts(6)
      oTexts(0) = Information  'version und anwendername
      oTexts(1) = ChrW(1120)
      oTexts(2) = m_currentPage.ToString 'seitennummer
      oTexts(3) = ChrW(362)
      oTexts(4) = m_currentPageInRange.ToString 'seiten nummer im print range
      oTexts(5) = ChrW(362)
      oTexts(6) = m_countPages.ToString 'seitenanzahl

      Information = String.Concat(oTexts)

      ' An empty p_strInformation keeps the default line. Otherwise p_add appends it after
      ' ChrW(1120), and False replaces the whole line with it.
      If Not String.IsNullOrEmpty(p_strInformation) Then
        If p_add Then
          Information = Information & ChrW(1120) & p_strInformation
        Else
          Information = p_strInformation
        End If
      End If

      ' The origin moves to the bottom-left corner of the paper and the drawing is turned by -90
      ' degrees, so the text runs upward along the left margin. In this rotated frame, x runs up
      ' the page from the bottom border and the rectangle is only as tall as the left border.
      m_g.TranslateTransform(0, m_PaperSizeVertical_mm)
      m_g.RotateTransform(-90)

      Using statusFont As New Font(Style.Font.Allgemein.getDefaultFontFamily, 8)
        ' The usable length is the paper height minus the top and bottom borders. For example, a
        ' 297 tall paper with 10 borders gives 277.
        doPrintText(Information, statusFont, Brushes.Black, New RectangleF(m_borderBottom_mm, 0, m_PaperSizeVertical_mm - m_borderBottom_mm - m_borderTop_mm, m_borderLeft_mm), Alignment.oben_links)
      End Using
      ' Clears every transform on m_g, including any a caller set before this method through
      ' drucke_TranslateCoordinates or drucke_dreheZeichnungImUhrzeigersinn.
      m_g.ResetTransform()

    End Sub

    ''' <summary>
    ''' Draws a technical frame with a title row and four info boxes in the bottom corners, and
    ''' returns the outer frame rectangle, not the area left inside it.
    ''' </summary>
    Public Function doPrintFrameTechnical(ByVal p_znr As String, ByVal p_anr As String, ByVal p_datum As String, ByVal p_gezeichnet As String, ByVal p_aenderung As String, ByVal p_bezeichnung As String, ByVal p_seite As Integer, ByVal p_anzahlSeiten As Integer) As RectangleF
      Dim myPrintFrameTechnicalRect As RectangleF
      Dim myPen As Pen
      Dim rectRahmen As RectangleF
      Dim rectTitel As RectangleF
      Dim rectBox1 As RectangleF
      Dim rectBox2 As RectangleF
      Dim rectBox3 As RectangleF
      Dim rectBox4 As RectangleF
      Dim randSeitlich As Integer
      Dim randOben As Integer
      Dim InfoBoxWidth As Single
      Dim InfoBoxHeight As Single

      myPrintFrameTechnicalRect = PrintingArea
      myPen = New Pen(Color.Black, 0.5F)
      randSeitlich = 10
      randOben = 0

      ' X and Y are the margins themselves, not offsets from PrintingArea's origin, and the width
      ' loses both side margins. For example, a width of 190 gives a frame from 10 to 180 that is
      ' 170 wide. randOben of 0 keeps the full height.
      rectRahmen = New RectangleF(randSeitlich, randOben, myPrintFrameTechnicalRect.Width - 2 * randSeitlich, myPrintFrameTechnicalRect.Height - 2 * randOben)
      Me.doPrintRectangle(myPen, rectRahmen.X, rectRahmen.Y, rectRahmen.Width, rectRahmen.Height)

      myPrintFrameTechnicalRect = New RectangleF(rectRahmen.X, rectRahmen.Y, rectRahmen.Width, rectRahmen.Height)

      'Titelzeile
      rectTitel = New RectangleF(myPrintFrameTechnicalRect.X, myPrintFrameTechnicalRect.Y, myPrintFrameTechnicalRect.Width, 10)
      Me.doPrintRectangle(myPen, rectTitel)
      ' The title row and the boxes are filled with the fixed strings "20000" to "20004".
      Me.doPrintText("20000", m_fontTechnischerRahmen, rectTitel, Alignment.mitte)

      ' Moves the working rectangle down past the 10-high title row, so the boxes are measured
      ' from the rest of the frame.
      myPrintFrameTechnicalRect = transformRectangleF(myPrintFrameTechnicalRect, 0, rectTitel.Height)

      'Informationsblock am unteren Rand
      If Landscape Then
        InfoBoxHeight = 30
        InfoBoxWidth = myPrintFrameTechnicalRect.Width / 4

        rectBox3 = New RectangleF(myPrintFrameTechnicalRect.X, myPrintFrameTechnicalRect.Bottom - InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
        rectBox4 = New RectangleF(myPrintFrameTechnicalRect.X + InfoBoxWidth, myPrintFrameTechnicalRect.Bottom - InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
        rectBox1 = New RectangleF(myPrintFrameTechnicalRect.Right - 2 * InfoBoxWidth, myPrintFrameTechnicalRect.Bottom - InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
        rectBox2 = New RectangleF(myPrintFrameTechnicalRect.Right - InfoBoxWidth, myPrintFrameTechnicalRect.Bottom - InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
      Else
        ' Portrait uses two half-width columns stacked two rows high: boxes 3 and 1 in the bottom
        ' row, boxes 4 and 2 above them, so the block is 60 high.
        InfoBoxHeight = 30
        InfoBoxWidth = myPrintFrameTechnicalRect.Width / 2

        rectBox3 = New RectangleF(myPrintFrameTechnicalRect.X, myPrintFrameTechnicalRect.Bottom - InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
        rectBox4 = New RectangleF(myPrintFrameTechnicalRect.X, myPrintFrameTechnicalRect.Bottom - 2 * InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
        rectBox1 = New RectangleF(myPrintFrameTechnicalRect.Right - InfoBoxWidth, myPrintFrameTechnicalRect.Bottom - InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
        rectBox2 = New RectangleF(myPrintFrameTechnicalRect.Right - InfoBoxWidth, myPrintFrameTechnicalRect.Bottom - 2 * InfoBoxHeight, InfoBoxWidth, InfoBoxHeight)
      End If

      Me.doPrintRectangle(myPen, rectBox1)
      Me.doPrintText("20001", m_fontTechnischerRahmen, rectBox1, Alignment.links)

      Me.doPrintRectangle(myPen, rectBox2)
      Me.doPrintText("20002", m_fontTechnischerRahmen, rectBox2, Alignment.links)

      Me.doPrintRectangle(myPen, rectBox3)
      Me.doPrintText("20003", m_fontTechnischerRahmen, rectBox3, Alignment.links)

      Me.doPrintRectangle(myPen, rectBox4)
      Me.doPrintText("20004", m_fontTechnischerRahmen, rectBox4, Alignment.links)

      ' The pen was created here for the frame, so it is released once all boxes are drawn.
      myPen.Dispose()

      Return rectRahmen
    End Function


    'Helperfunktionen

    ''' <summary>
    ''' Geht über die Seitennummer und liefert den richtigen Haupttitel.
    ''' </summary>
    ''' <param name="p_HauptUeberschrift"></param>
    ''' <param name="p_isFirstPage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getHauptUeberschriftBySeite(ByVal p_HauptUeberschrift As String, ByVal p_isFirstPage As Boolean) As String

      ' The 2.0 design repeats the translated title on every page. The other design gives an empty
      ' string after the first page, which doPrintHeadlineMain turns into no band and no height.
      If PVscout20DruckDesign() Then
        Return Global.Galnelio.Sprache.Sprache.getText(p_HauptUeberschrift)
      Else
        Return CStr(IIf(p_isFirstPage, Global.Galnelio.Sprache.Sprache.getText(p_HauptUeberschrift), String.Empty))
      End If

    End Function

    ''' <summary>
    ''' Draws a grey, bordered band with the headline text centred in it, and returns the vertical
    ''' space to reserve below the top of p_printingArea.
    ''' </summary>
    Public Function doPrintHeadlineMain(ByVal p_auchDrucken As Boolean, ByVal p_printingArea As RectangleF, Optional ByVal p_HeadlineText As String = "") As Single

      Dim overallSpaceHauptUeberschrift As Single      'Abstand oberer Seitenrand zur Titellinienoberkante
      Dim widthHauptUeberschrift As Single             'Höhe Titellinie
      Dim spaceUeberschriftTextUnten As Single         'Abstand Titelschriftunterkante zur Titellinienunterkante
      Dim rectHauptUeberschrift As Rectangle           'Umrandungsrechteck Hauptueberschrift

      ' An empty headline draws nothing and reserves 0, which is how getHauptUeberschriftBySeite
      ' suppresses the band on later pages.
      If String.IsNullOrEmpty(p_HeadlineText) Then
        Return 0
      End If

      overallSpaceHauptUeberschrift = 2
      widthHauptUeberschrift = 12

      ' With several roofs active, the band grows from 12 to 15 high.
      If MehrereDaecherAktiv() Then
        widthHauptUeberschrift = 15
      End If

      spaceUeberschriftTextUnten = 2

      ' Rectangle takes integer values, so the area's position and size are rounded by CInt. For
      ' example, a Top of 20.6 becomes 21.
      rectHauptUeberschrift = New Rectangle(CInt(p_printingArea.Left), CInt(p_printingArea.Top + overallSpaceHauptUeberschrift), CInt(p_printingArea.Width), CInt(widthHauptUeberschrift))
      ' The band is drawn at the very top of the area. The 2 above it is only counted in the
      ' returned height.
      rectHauptUeberschrift.Y = CInt(p_printingArea.Top)

      If p_auchDrucken Then
        ' The order is fill, then border, then text, so the text and border are not covered by the
        ' fill.
        doPrintRectangle(m_brushHauptUeberschriftBackColor, rectHauptUeberschrift)
        doPrintRectangle(m_penHauptUeberschriftBorder, rectHauptUeberschrift)
        doPrintText(p_HeadlineText, m_fontHeadlineMain, CType(rectHauptUeberschrift, RectangleF), Alignment.mitte)
      End If

      ' The return is 2 + 12 + 2 = 16, or 19 with several roofs, whether or not anything was
      ' drawn.
      Return overallSpaceHauptUeberschrift + widthHauptUeberschrift + spaceUeberschriftTextUnten

    End Function

    Public Sub doPrintDarkLineTop(ByVal p_rectangleF As RectangleF)
      Me.doPrintLine(New Pen(Style.Color.Druck.getHeaderDarkLine, 1), p_rectangleF.Left, p_rectangleF.Top - 3.0!, p_rectangleF.Right, p_rectangleF.Top - 3.0!)
    End Sub

    Public Sub doPrintBrightDarkLineTop(ByVal p_rectangleF As RectangleF, ByVal p_Height As Integer)
      ' The thick line is centred on Top - 3 + CInt(p_Height / 2), so its upper edge lies near Top
      ' - 3. CInt rounds halves to even: a height of 3 shifts by 2, and a height of 5 also shifts
      ' by 2.
      Me.doPrintLine(New Pen(Style.Color.Druck.getHeaderBrightDarkLine, p_Height), p_rectangleF.Left, p_rectangleF.Top - 3.0! + CInt(p_Height / 2), p_rectangleF.Right, p_rectangleF.Top - 3.0! + CInt(p_Height / 2))
    End Sub

    Public Sub doPrintBlueLineBottom(ByVal p_rectangleF As RectangleF, ByVal p_TextHeight As Integer, ByVal p_Offset As Single)
      Dim Highlight As Color

      Highlight = Style.Color.Druck.getFooterDarkLine

      ' Black-and-white printing replaces the footer colour with Silver so the line still shows in
      ' grey.
      If AusdruckSW Then
        Highlight = Color.Silver
      End If

      ' The line sits at Bottom - p_TextHeight - CInt(p_TextHeight / 2) + p_Offset. For example,
      ' Bottom 280, text 6 and offset 0 give 271.
      Me.doPrintLine(New Pen(Highlight, 1.3F), p_rectangleF.Left, p_rectangleF.Bottom - p_TextHeight - CInt(p_TextHeight / 2) + p_Offset, p_rectangleF.Right, p_rectangleF.Bottom - p_TextHeight - CInt(p_TextHeight / 2) + p_Offset)
    End Sub

    Public Sub doPrintDarkLineBottom(ByVal p_rectangleF As RectangleF, ByVal p_TextHeight As Integer)
      ' The line sits at Bottom - p_TextHeight + CInt(p_TextHeight / 2) - 1. For example, Bottom
      ' 280 and text 6 give 276.
      Me.doPrintLine(New Pen(Style.Color.Druck.getHeaderDarkLine, 1), p_rectangleF.Left, p_rectangleF.Bottom - p_TextHeight + CInt(p_TextHeight / 2) - 1, p_rectangleF.Right, p_rectangleF.Bottom - p_TextHeight + CInt(p_TextHeight / 2) - 1)
    End Sub

    Public Sub doPrintBrightDarkLineBottom(ByVal p_rectangleF As RectangleF, ByVal p_Height As Integer, ByVal p_TextHeight As Integer)
      ' Uses the same base as doPrintBlueLineBottom, moved down by half the pen height so the
      ' thick line's upper edge starts there.
      Me.doPrintLine(New Pen(Style.Color.Druck.getHeaderBrightDarkLine, p_Height), p_rectangleF.Left, p_rectangleF.Bottom - p_TextHeight - CInt(p_TextHeight / 2) + CInt(p_Height / 2), p_rectangleF.Right, p_rectangleF.Bottom - p_TextHeight - CInt(p_TextHeight / 2) + CInt(p_Height / 2))
    End Sub


    ''' <summary>
    ''' Das rechte Face, das links den Key hat die Value Aufteilung
    ''' </summary>
    ''' <param name="p_printingArea"></param>
    ''' <param name="p_key"></param>
    ''' <param name="p_fontsKey"></param>
    ''' <param name="p_value"></param>
    ''' <param name="p_widthValue_mm"></param>
    ''' <param name="p_fontsValue"></param>
    ''' <param name="p_unit"></param>
    ''' <param name="p_widthUnit_mm"></param>
    ''' <param name="p_fontsUnit"></param>
    ''' <param name="p_Zweispaltig"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doPrintKeyValueUnitBig(ByVal p_printingArea As RectangleF, ByVal p_key As String, ByVal p_fontsKey As Font, ByVal p_value As String, ByVal p_widthValue_mm As Single, ByVal p_fontsValue As Font, Optional ByVal p_unit As String = "", Optional ByVal p_widthUnit_mm As Single = 0, Optional ByVal p_fontsUnit As Font = Nothing, Optional ByVal p_Zweispaltig As Boolean = False) As RectangleF

      'Zeilenhöhe
      Dim textHeight As Single
      ' The key column takes what is left of the width, and the value and unit columns sit at
      ' fixed widths on the right. For example, width 100, value 30 and unit 15 give a key from
      ' Left to Left+55, a value to Left+85 and a unit to Left+100.
      Dim KeyRect As RectangleF
      Dim ValueRect As RectangleF
      Dim UnitRect As RectangleF
      Dim rectZweispaltenMiddle As New RectangleF
      Dim ausrichtung As Alignment
      Dim keyTextDIN As SizeF
      Dim textDIN As SizeF
      Dim valueTextDIN As SizeF
      Dim unitTextDIN As SizeF

      ' The fallback cell for values wider than their column: half the width in two-column mode,
      ' otherwise the full width. It is later narrowed to start right after the key text.
      If p_Zweispaltig Then
        rectZweispaltenMiddle = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width / 2, 0)
      Else
        rectZweispaltenMiddle = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width, 0)
      End If

      KeyRect = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width - p_widthValue_mm - p_widthUnit_mm, 0)
      ValueRect = New RectangleF(p_printingArea.Left + KeyRect.Width, p_printingArea.Top, p_widthValue_mm, 0)
      UnitRect = New RectangleF(p_printingArea.Left + KeyRect.Width + ValueRect.Width, p_printingArea.Top, p_widthUnit_mm, 0)
      textHeight = 0

      ' With no unit width or no unit text, the row height is the larger wrapped height of key and
      ' value. Otherwise the unit counts as well. Every cell then gets that height, so backgrounds
      ' and texts line up.
      If p_widthUnit_mm <= 0 OrElse String.IsNullOrEmpty(p_unit) Then
        keyTextDIN = MeasureString(p_key, p_fontsKey, KeyRect.Width)
        valueTextDIN = MeasureString(p_value, p_fontsValue, ValueRect.Width)
        textHeight = Math.Max(keyTextDIN.Height, valueTextDIN.Height)
      Else
        textDIN = MeasureString(p_key, p_fontsKey, KeyRect.Width)
        valueTextDIN = MeasureString(p_value, p_fontsValue, ValueRect.Width)
        unitTextDIN = MeasureString(p_unit, p_fontsUnit, UnitRect.Width)
        textHeight = Math.Max(textDIN.Height, Math.Max(valueTextDIN.Height, unitTextDIN.Height))
      End If

      rectZweispaltenMiddle.Height = textHeight
      KeyRect.Height = textHeight
      ValueRect.Height = textHeight
      UnitRect.Height = textHeight

      '
      '   Draw Highlight
      '
      If PVscout20DruckDesign() Then
        If Not AusdruckSW Then
          Using valuePairBrush As New SolidBrush(Style.Color.Druck.getValuePairBackcolor)
            ' Each background stops 1 short of its right edge, leaving a gap after the key. The
            ' unit background starts 1 earlier, at the value background's end, so value and unit
            ' read as one block.
            Me.doPrintRectangle(valuePairBrush, KeyRect.Left, KeyRect.Y, KeyRect.Right - KeyRect.Left - 1, KeyRect.Height)
            Me.doPrintRectangle(valuePairBrush, ValueRect.Left, ValueRect.Y, ValueRect.Right - ValueRect.Left - 1, ValueRect.Height)
            Me.doPrintRectangle(valuePairBrush, UnitRect.Left - 1, UnitRect.Y, UnitRect.Right - UnitRect.Left + 1, UnitRect.Height)
          End Using
        End If
      End If

      If p_widthUnit_mm <= 0 OrElse String.IsNullOrEmpty(p_unit) Then
        '   print key
        ausrichtung = Alignment.oben_links
        Me.doPrintText(p_key, p_fontsKey, KeyRect, ausrichtung)
        If Not PVscout20DruckDesign() Then
          ausrichtung = Alignment.oben_rechts
        End If

        ' Measured without a width limit, so this is the key's single-line width. Narrowing by it
        ' and moving X by it keeps the right edge. For example, a cell from 0 to 95 with a 20-wide
        ' key becomes 20 to 95.
        textDIN = MeasureString(p_key, p_fontsKey)
        rectZweispaltenMiddle.Width = rectZweispaltenMiddle.Width - textDIN.Width
        textDIN = MeasureString(p_key, p_fontsKey)
        rectZweispaltenMiddle.X = rectZweispaltenMiddle.X + textDIN.Width

        '   print value
        If PVscout20DruckDesign() Then
          ' In the 2.0 design, a value wider than its column is printed right-aligned in the wider
          ' cell after the key. A value that fits stays in ValueRect, still aligned top-left from
          ' the key. Empty values draw nothing.
          textDIN = MeasureString(p_value, p_fontsValue)
          If textDIN.Width > ValueRect.Width Then
            ausrichtung = Alignment.oben_rechts
            If p_value <> "" Then
              Me.doPrintText(p_value, p_fontsValue, rectZweispaltenMiddle, ausrichtung)
            End If
          Else
            If p_value <> "" Then
              Me.doPrintText(p_value, p_fontsValue, ValueRect, ausrichtung)
            End If
          End If
        Else
          ' The older design right-aligns the value in the cell after the key, so it ends at the
          ' right edge of the row or column.
          Me.doPrintText(p_value, p_fontsValue, rectZweispaltenMiddle, ausrichtung)
        End If
      Else
        '   print key and value
        ausrichtung = Alignment.oben_links
        Me.doPrintText(p_key, p_fontsKey, KeyRect, ausrichtung)

        If PVscout20DruckDesign() Then
          ausrichtung = Alignment.oben_links
          textDIN = MeasureString(p_value, p_fontsValue)
          If textDIN.Width > ValueRect.Width Then
            ausrichtung = Alignment.oben_rechts
            If p_value <> "" Then
              Me.doPrintText(p_value, p_fontsValue, rectZweispaltenMiddle, ausrichtung)
            End If
          Else
            If p_value <> "" Then
              Me.doPrintText(p_value, p_fontsValue, ValueRect, ausrichtung)
            End If
          End If
        Else
          ' The older design right-aligns the value in its own column, so it sits directly against
          ' the unit.
          ausrichtung = Alignment.oben_rechts
          Me.doPrintText(p_value, p_fontsValue, ValueRect, ausrichtung)
        End If
      End If

      '
      '   Print unit
      '
      ausrichtung = Alignment.oben_links
      If Not String.IsNullOrEmpty(p_unit) Then
        Me.doPrintText(p_unit, p_fontsUnit, UnitRect, ausrichtung)
      End If

      ' Returns the area under the row with a 1-unit gap. For example, a row height of 4.2 moves
      ' Top down by 5.2 and reduces Height by 5.2.
      Return New RectangleF(p_printingArea.Left, p_printingArea.Top + textHeight + 1, p_printingArea.Width, p_printingArea.Height - textHeight - 1)

    End Function

    ''' <summary>
    ''' Like doPrintKeyValueUnitBig, but the value column grows to fit its text, rows are padded,
    ''' and p_ErrorColor draws key, value and unit in the default error colour.
    ''' </summary>
    Public Function doPrintKeyValueUnit(ByVal p_printingArea As RectangleF, ByVal p_key As String, ByVal p_fontsKey As Font, ByVal p_value As String, ByVal p_widthValue_mm As Single, ByVal p_fontsValue As Font, Optional ByVal p_unit As String = "", Optional ByVal p_widthUnit_mm As Single = 0,
                                    Optional ByVal p_fontsUnit As Font = Nothing, Optional ByVal p_Zweispaltig As Boolean = False, Optional ByVal p_ErrorColor As Boolean = False) As RectangleF

      'Zeilenhöhe
      Dim textHeight As Single
      Dim KeyRect As RectangleF
      Dim ValueRect As RectangleF
      Dim UnitRect As RectangleF
      Dim rectZweispaltenMiddle As New RectangleF
      Dim ausrichtung As Alignment
      Dim valueBreite As Single
      Dim keyTextDIN As SizeF
      Dim textDIN As SizeF
      Dim valueTextDIN As SizeF
      Dim unitTextDIN As SizeF

      If p_Zweispaltig Then
        rectZweispaltenMiddle = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width / 2, 0)
      Else
        rectZweispaltenMiddle = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width, 0)
      End If

      '
      '   calculate value width
      '
      valueTextDIN = MeasureString(p_value, p_fontsValue, p_printingArea.Width)
      ' The value column is the measured value width capped at half the area, but never narrower
      ' than p_widthValue_mm. For example, in a 100-wide area a 60-wide value gets 50, and a
      ' 10-wide value with a 25 minimum gets 25.
      valueBreite = Math.Min(valueTextDIN.Width, p_printingArea.Width / 2)
      valueBreite = Math.Max(p_widthValue_mm, valueBreite)

      KeyRect = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width - valueBreite - p_widthUnit_mm, 0)
      ValueRect = New RectangleF(p_printingArea.Left + KeyRect.Width, p_printingArea.Top, valueBreite, 0)
      UnitRect = New RectangleF(p_printingArea.Left + KeyRect.Width + ValueRect.Width, p_printingArea.Top, p_widthUnit_mm, 0)
      textHeight = 0

      '   calculate textheight
      If p_widthUnit_mm <= 0 OrElse String.IsNullOrEmpty(p_unit) Then
        keyTextDIN = MeasureString(p_key, p_fontsKey, KeyRect.Width)
        valueTextDIN = MeasureString(p_value, p_fontsValue, ValueRect.Width)
        textHeight = Math.Max(keyTextDIN.Height, valueTextDIN.Height)
      Else
        textDIN = MeasureString(p_key, p_fontsKey, KeyRect.Width)
        valueTextDIN = MeasureString(p_value, p_fontsValue, ValueRect.Width)
        unitTextDIN = MeasureString(p_unit, p_fontsUnit, UnitRect.Width)
        textHeight = Math.Max(textDIN.Height, Math.Max(valueTextDIN.Height, unitTextDIN.Height))
      End If

      ' The row advances by the text height + 0.6, while each cell is 0.5 taller than that.
      ' Backgrounds are drawn 1 shorter than the cells, so a 0.5 strip between rows stays
      ' unshaded.
      textHeight = textHeight + 0.6

      rectZweispaltenMiddle.Height = textHeight + 0.5
      KeyRect.Height = textHeight + 0.5
      ValueRect.Height = textHeight + 0.5
      UnitRect.Height = textHeight + 0.5

      '
      '   Draw Highlight
      '
      If PVscout20DruckDesign() Then
        If Not AusdruckSW Then
          Using valuePairBrush As New SolidBrush(Style.Color.Druck.getValuePairBackcolor)
            Me.doPrintRectangle(valuePairBrush, KeyRect.Left, KeyRect.Y, KeyRect.Right - KeyRect.Left - 1, KeyRect.Height - 1)
            Me.doPrintRectangle(valuePairBrush, ValueRect.Left, ValueRect.Y, ValueRect.Right - ValueRect.Left - 1, ValueRect.Height - 1)
            Me.doPrintRectangle(valuePairBrush, UnitRect.Left - 1, UnitRect.Y, UnitRect.Right - UnitRect.Left + 1, UnitRect.Height - 1)
          End Using
        End If
      End If

      ' Without a unit, the older design starts the key with Alignment.links and then right-aligns
      ' the value. The 2.0 design keeps everything top-left.
      If p_widthUnit_mm <= 0 OrElse String.IsNullOrEmpty(p_unit) Then
        '   print key
        ausrichtung = Alignment.links

        If PVscout20DruckDesign() Then
          ausrichtung = Alignment.oben_links
          If p_ErrorColor Then
            Me.doPrintText(p_key, p_fontsKey, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), KeyRect, ausrichtung)
          Else
            Me.doPrintText(p_key, p_fontsKey, KeyRect, ausrichtung)
          End If
        Else
          If p_ErrorColor Then
            Me.doPrintText(p_key, p_fontsKey, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), KeyRect, ausrichtung)
          Else
            Me.doPrintText(p_key, p_fontsKey, KeyRect, ausrichtung)
          End If
          ausrichtung = Alignment.oben_rechts
        End If

        textDIN = MeasureString(p_key, p_fontsKey)
        rectZweispaltenMiddle.Width = rectZweispaltenMiddle.Width - textDIN.Width
        textDIN = MeasureString(p_key, p_fontsKey)
        rectZweispaltenMiddle.X = rectZweispaltenMiddle.X + textDIN.Width

        '   print value
        If PVscout20DruckDesign() Then
          ' In the 2.0 design the value always goes into ValueRect here, since that column was
          ' already widened to fit it. With p_ErrorColor it is printed even when empty.
          If p_ErrorColor Then
            Me.doPrintText(p_value, p_fontsValue, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), ValueRect, ausrichtung)
          ElseIf p_value <> "" Then
            Me.doPrintText(p_value, p_fontsValue, ValueRect, ausrichtung)
          End If
        Else
          If p_ErrorColor Then
            Me.doPrintText(p_value, p_fontsValue, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), rectZweispaltenMiddle, ausrichtung)
          Else
            Me.doPrintText(p_value, p_fontsValue, rectZweispaltenMiddle, ausrichtung)
          End If
        End If
      Else
        '   print key and value
        ausrichtung = Alignment.oben_links
        Me.doPrintText(p_key, p_fontsKey, KeyRect, ausrichtung)

        ' With a unit, overflow handling matches doPrintKeyValueUnitBig: an over-wide value is
        ' right-aligned in the cell after the key, and otherwise it is top-left in ValueRect.
        If PVscout20DruckDesign() Then
          ausrichtung = Alignment.oben_links
          textDIN = MeasureString(p_value, p_fontsValue)
          If textDIN.Width > ValueRect.Width Then
            ausrichtung = Alignment.oben_rechts
            If p_value <> "" Then
              If p_ErrorColor Then
                Me.doPrintText(p_value, p_fontsValue, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), rectZweispaltenMiddle, ausrichtung)
              Else
                Me.doPrintText(p_value, p_fontsValue, rectZweispaltenMiddle, ausrichtung)
              End If
            End If
          ElseIf p_value <> "" Then
            If p_ErrorColor Then
              Me.doPrintText(p_value, p_fontsValue, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), ValueRect, ausrichtung)
            Else
              Me.doPrintText(p_value, p_fontsValue, ValueRect, ausrichtung)
            End If
          End If
        Else
          ausrichtung = Alignment.oben_rechts
          If p_ErrorColor Then
            Me.doPrintText(p_value, p_fontsValue, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), ValueRect, ausrichtung)
          Else
            Me.doPrintText(p_value, p_fontsValue, ValueRect, ausrichtung)
          End If
        End If
      End If

      '
      '   Print unit
      '
      ausrichtung = Alignment.oben_links
      ' With p_ErrorColor the unit is drawn without checking for empty text. Otherwise an empty
      ' unit is skipped.
      If p_ErrorColor Then
        Me.doPrintText(p_unit, p_fontsUnit, New SolidBrush(Style.Color.Allgemein.getDefaultErrorForeColor), UnitRect, ausrichtung)
      ElseIf Not String.IsNullOrEmpty(p_unit) Then
        Me.doPrintText(p_unit, p_fontsUnit, UnitRect, ausrichtung)
      End If

      ' Unlike doPrintKeyValueUnitBig, there is no extra gap: the next row starts exactly
      ' textHeight lower, which already includes the 0.6 padding.
      Return New RectangleF(p_printingArea.Left, p_printingArea.Top + textHeight, p_printingArea.Width, p_printingArea.Height - textHeight)

    End Function

    Public Function doPrintLogo(ByVal p_printingArea As RectangleF, ByVal p_Logo As Image, ByVal p_maxHeight_mm As Single, ByVal p_istLandscapeLorsatix As Boolean) As Single

      Dim zoomLogic As Single
      Dim heightImage_mm As Single
      Dim widthImage_mm As Single

      If p_Logo Is Nothing Then
        Return 0
      End If

      ' Pixel size divided by dots per millimetre gives the physical size in millimetres. For
      ' example, 300 pixels at 300 dpi is 25.4 mm.
      widthImage_mm = p_Logo.Width / (p_Logo.HorizontalResolution / 25.4F)
      heightImage_mm = p_Logo.Height / (p_Logo.VerticalResolution / 25.4F)

      ' The logo is scaled to fit both the area width and p_maxHeight_mm, which can also enlarge
      ' it. For example, a 50 by 20 mm logo with width 80 and maximum height 15 gives min(1.6,
      ' 0.75) = 0.75, so it is drawn 37.5 by 15.
      zoomLogic = Math.Min(p_printingArea.Width / widthImage_mm, p_maxHeight_mm / heightImage_mm)

      If p_istLandscapeLorsatix Then
        ' The logo is right-aligned to the area and placed at its top.
        doPrintImage(p_Logo, p_printingArea.Right - widthImage_mm * zoomLogic, p_printingArea.Top, widthImage_mm * zoomLogic, heightImage_mm * zoomLogic)
      Else
        doPrintImage(p_Logo, p_printingArea.Right - widthImage_mm * zoomLogic, p_printingArea.Top, widthImage_mm * zoomLogic, heightImage_mm * zoomLogic)
      End If

      ' Returns the reserved maximum height, not the drawn height, so callers keep a fixed space
      ' for the logo.
      Return p_maxHeight_mm
    End Function

    ''' <summary>
    ''' Prints a description in r_rect_Beschreibung and the second and third texts in r_rect_Wert,
    ''' then moves both column rectangles down through ByRef. r_rect receives the lower of the two
    ''' bottoms.
    ''' </summary>
    Public Function doPrintDreispaltig(ByVal p_ErsterText As String, ByVal p_ZweiterText As String, ByVal p_DritterText As String, ByRef r_rect As RectangleF, ByRef r_rect_Beschreibung As RectangleF, ByRef r_rect_Wert As RectangleF) As RectangleF

      Dim rectTextHeightSaveTemp As Single
      Dim alignList As Alignment
      Dim textHeightTemp As Single
      Dim textDIN As SizeF
      Dim Abstand As Single

      textDIN = MeasureString(p_ErsterText, m_FontInfoblock, r_rect_Beschreibung.Width)
      rectTextHeightSaveTemp = textDIN.Height

      textDIN = MeasureString(p_ZweiterText & p_DritterText, m_FontInfoblock, r_rect_Wert.Width)
      textHeightTemp = textDIN.Height

      Abstand = 0

      ' Without a third text, the value column is widened to the left by the unused width of the
      ' description. For example, a 60-wide description column holding 40-wide text gives Abstand
      ' 20, so the value moves 20 left and grows by 20. It is then measured again at the new
      ' width.
      If String.IsNullOrEmpty(p_DritterText) Then
        textDIN = MeasureString(p_ErsterText, m_FontInfoblock, r_rect_Beschreibung.Width)
        Abstand = Math.Max(0.0F, r_rect_Beschreibung.Width - textDIN.Width)
        r_rect_Wert.X = r_rect_Wert.X - Abstand
        r_rect_Wert.Width = r_rect_Wert.Width + Abstand

        textDIN = MeasureString(p_ZweiterText & p_DritterText, m_FontInfoblock, r_rect_Wert.Width)
        textHeightTemp = textDIN.Height
      End If

      r_rect_Beschreibung.Height = rectTextHeightSaveTemp
      r_rect_Wert.Height = textHeightTemp

      '   take the bigger height value
      If r_rect_Beschreibung.Height > r_rect_Wert.Height Then
        r_rect_Wert.Height = r_rect_Beschreibung.Height + 0.5
      Else
        r_rect_Beschreibung.Height = r_rect_Wert.Height + 0.5
      End If

      alignList = Alignment.oben_links

      If PVscout20DruckDesign() Then
        If Not AusdruckSW Then
          Using valuePairBrush As New SolidBrush(Style.Color.Druck.getValuePairBackcolor)
            Me.doPrintRectangle(valuePairBrush, r_rect_Beschreibung.Left, r_rect_Beschreibung.Y, r_rect_Beschreibung.Right - r_rect_Beschreibung.Left - 1, r_rect_Beschreibung.Height - 1)
            Me.doPrintRectangle(valuePairBrush, r_rect_Wert.Left, r_rect_Wert.Y, r_rect_Wert.Right - r_rect_Wert.Left - 1, r_rect_Wert.Height - 1)
          End Using
        End If
        alignList = Alignment.oben_links
      End If

      Me.doPrintText(p_ErsterText, m_FontInfoblock, r_rect_Beschreibung, alignList)

      If Not String.IsNullOrEmpty(p_DritterText) Then
        alignList = Alignment.oben_links
        ' The second and third texts are printed joined with ChrW(1120), in the top-left of the
        ' value column.
        Me.doPrintText(p_ZweiterText & ChrW(1120) & p_DritterText, m_FontInfoblock, r_rect_Wert, alignList)
      Else
        If PVscout20DruckDesign() Then
          alignList = Alignment.oben_links
        Else
          alignList = Alignment.oben_rechts
        End If
        Me.doPrintText(p_ZweiterText, m_FontInfoblock, r_rect_Wert, alignList)
        ' The widening done for the missing third text is undone after printing, so the caller's
        ' value column keeps its original X and width for the next row.
        r_rect_Wert.X = r_rect_Wert.X + Abstand
        r_rect_Wert.Width = r_rect_Wert.Width - Abstand
      End If

      ' Each column moves down by its own measured height, not the equalised one, so the columns
      ' can advance by different amounts. For example, heights of 4 and 8 move the columns down by
      ' 4 and 8, and r_rect.Y takes the lower result.
      r_rect_Beschreibung.Y = r_rect_Beschreibung.Y + rectTextHeightSaveTemp
      r_rect_Wert.Y = r_rect_Wert.Y + textHeightTemp

      r_rect.Y = Math.Max(r_rect_Beschreibung.Y, r_rect_Wert.Y)
      r_rect.Height = Math.Max(r_rect_Beschreibung.Height, r_rect_Wert.Height)

      Return r_rect
    End Function

    ''' <summary>
    ''' Immer Beschreibung und Wert
    ''' </summary>
    ''' <param name="p_ErsterText"></param>
    ''' <param name="p_ZweiterText"></param>
    ''' <param name="p_DritterText"></param>
    ''' <param name="r_rect"></param>
    ''' <param name="r_rect_Beschreibung"></param>
    ''' <param name="r_rect_Wert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doPrintDreispaltigBeschreibungFett(ByVal p_ErsterText As String, ByVal p_ZweiterText As String, ByVal p_DritterText As String, ByRef r_rect As RectangleF, ByRef r_rect_Beschreibung As RectangleF, ByRef r_rect_Wert As RectangleF) As RectangleF
      ' Same flow as doPrintDreispaltig, except the description is measured and printed in the
      ' bold m_FontInfoblockBeschreibung and r_rect.Height is set before drawing as well.
      Dim rectTextHeightSaveTemp As Single
      Dim alignList As Alignment
      Dim textHeightTemp As Single
      Dim textDIN As SizeF
      Dim Abstand As Single

      ' Measuring in the bold font matters because bold text is wider and may wrap onto more lines
      ' than the regular font.
      textDIN = MeasureString(p_ErsterText, m_FontInfoblockBeschreibung, r_rect_Beschreibung.Width)
      rectTextHeightSaveTemp = textDIN.Height

      textDIN = MeasureString(p_ZweiterText & p_DritterText, m_FontInfoblock, r_rect_Wert.Width)
      textHeightTemp = textDIN.Height

      Abstand = 0

      If String.IsNullOrEmpty(p_DritterText) Then
        textDIN = MeasureString(p_ErsterText, m_FontInfoblockBeschreibung, r_rect_Beschreibung.Width)
        Abstand = Math.Max(0.0F, r_rect_Beschreibung.Width - textDIN.Width)
        r_rect_Wert.X = r_rect_Wert.X - Abstand
        r_rect_Wert.Width = r_rect_Wert.Width + Abstand

        textDIN = MeasureString(p_ZweiterText & p_DritterText, m_FontInfoblock, r_rect_Wert.Width)
        textHeightTemp = textDIN.Height
      End If

      r_rect_Beschreibung.Height = rectTextHeightSaveTemp
      r_rect_Wert.Height = textHeightTemp

      '   take the bigger height value
      If r_rect_Beschreibung.Height > r_rect_Wert.Height Then
        r_rect_Wert.Height = r_rect_Beschreibung.Height + 0.5
        r_rect.Height = r_rect_Wert.Height
      Else
        r_rect_Beschreibung.Height = r_rect_Wert.Height + 0.5
        r_rect.Height = r_rect_Beschreibung.Height
      End If

      alignList = Alignment.oben_links

      If PVscout20DruckDesign() Then
        If Not AusdruckSW Then
          Using valuePairBrush As New SolidBrush(Style.Color.Druck.getValuePairBackcolor)
            Me.doPrintRectangle(valuePairBrush, r_rect_Beschreibung.Left, r_rect_Beschreibung.Y, r_rect_Beschreibung.Right - r_rect_Beschreibung.Left - 1, r_rect_Beschreibung.Height - 1)
            ' The value background takes its height from the description cell instead of its own.
            Me.doPrintRectangle(valuePairBrush, r_rect_Wert.Left, r_rect_Wert.Y, r_rect_Wert.Right - r_rect_Wert.Left - 1, r_rect_Beschreibung.Height - 1)
          End Using
        End If
        alignList = Alignment.oben_links
      End If

      Me.doPrintText(p_ErsterText, m_FontInfoblockBeschreibung, r_rect_Beschreibung, alignList)

      If Not String.IsNullOrEmpty(p_DritterText) Then
        alignList = Alignment.oben_links
        Me.doPrintText(p_ZweiterText & ChrW(1120) & p_DritterText, m_FontInfoblock, r_rect_Wert, alignList)
      Else
        If PVscout20DruckDesign() Then
          alignList = Alignment.oben_links
        Else
          alignList = Alignment.oben_rechts
        End If
        Me.doPrintText(p_ZweiterText, m_FontInfoblock, r_rect_Wert, alignList)
        r_rect_Wert.X = r_rect_Wert.X + Abstand
        r_rect_Wert.Width = r_rect_Wert.Width - Abstand
      End If

      r_rect_Beschreibung.Y = r_rect_Beschreibung.Y + rectTextHeightSaveTemp
      r_rect_Wert.Y = r_rect_Wert.Y + textHeightTemp

      r_rect.Y = Math.Max(r_rect_Beschreibung.Y, r_rect_Wert.Y)
      r_rect.Height = Math.Max(r_rect_Beschreibung.Height, r_rect_Wert.Height)

      Return r_rect

    End Function


    ''' <summary>
    ''' Only while a print job runs: when a page's copy counter has reached the requested count, it
    ''' goes back to 0 so the page starts counting afresh next time.
    ''' </summary>
    Public Sub setMultiSeitenAnzahl(ByVal p_geforderteSeitenAnzahl As Integer, ByRef p_seitenAnzahl As Integer)

      If PrintInProgess Then
        If p_seitenAnzahl = p_geforderteSeitenAnzahl Then
          p_seitenAnzahl = 0
        End If
      End If

    End Sub

    Public Sub setMultiSeitenDrucken(ByVal p_geforderteSeitenAnzahl As Integer, ByRef p_seitenAnzahl As Integer, ByRef p_SeiteXXXDrucken As Boolean)

      ' Each printed copy raises the counter by one. For example, with 3 requested the calls give
      ' 1 (print again), 2 (print again) and 3 (stop), so three copies come out.
      p_seitenAnzahl = p_seitenAnzahl + 1

      '
      '   solange die geforderte Seitenanzahl nicht erreicht ist, die Seite erneut drucken
      '
      If Not (p_seitenAnzahl >= p_geforderteSeitenAnzahl) Then
        ' The flag is only ever set True here, so the caller must clear it before printing the
        ' page. The current page and the page in range are stepped back so the repeated copy keeps
        ' the same page number.
        p_SeiteXXXDrucken = True
        substractCurrentPage()
        substractCurrentPageInRange()
      End If

    End Sub

    ''' <summary>
    ''' Druckt einen Text im Blocksatz, Formatierungsflags im Text schalten die Schrift um
    ''' </summary>
    ''' <param name="p_txt"></param>
    ''' <param name="p_x"></param>
    ''' <param name="p_y"></param>
    ''' <param name="p_width">Anzugebender Wert in mm</param>
    ''' <param name="p_font">Formatierte Schriftart</param>
    ''' <param name="p_printingArea">Rechteck das den Druckbereich darstellt</param>
    ''' <param name="resetLastLine">setzt die zuletzt gedruckte Zeile und das zuletzt gedruckte Wort zurück</param>
    ''' <returns>True, wenn der Text auf der nächsten Seite fortgesetzt werden muss</returns>
    ''' <remarks></remarks>
    Public Function doPrintText_BlockFormMitFormatFlags(ByVal p_txt As String, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_font As Font, ByVal p_printingArea As RectangleF, Optional ByVal resetLastLine As Boolean = False, Optional ByVal p_enableFormating As Boolean = True, Optional ByVal p_linespace As Single = 0, Optional ByVal p_footerSize As Single = 0) As Boolean

      ' Splits the text into paragraphs on LF and words on spaces, and builds a line until the
      ' next word would reach p_width. That line is printed justified, and the last line of each
      ' paragraph is printed unjustified. When posY reaches the bottom minus the footer, the
      ' position is saved in lastLine and lastWord and True is returned, so the next call
      ' continues on a new page.
      Dim rect As RectangleF

      ' Listet alle Zeilen auf, die formatiert werden sollen
      Dim arrayZeilen() As String
      Dim arrayWoerter() As String
      Dim arrayZeilenWoerter() As String
      Dim arrayLetzteZeile() As String

      Dim posY As Single
      Dim posX As Single
      Dim zeilenHoehe As Single
      Dim zeilenAnzahl As Integer

      Dim iZeile As Integer
      Dim iWort As Integer
      Dim iMessen As Integer
      Dim iDrucken As Integer
      Dim iLetzte As Integer

      Dim line As String
      Dim lineTemp As String
      Dim restText As String
      Dim textBlock As String

      'Grenzen der Zeilen und Wörter
      Dim anzahlAbstaende As Integer
      Dim textBreite As Single
      Dim restBreite As Single
      Dim abstand As Single
      Dim freierPlatz As Single
      Dim offsetX As Single

      Dim size As SizeF

      zeilenAnzahl = 0
      wortWarFlag = False
      FooterSize = p_footerSize

      ' The flag table is filled once per instance. Only whole tokens equal to these keys switch
      ' the style.
      If Not formatStartFlagList.ContainsKey(ChrW(16396)) Then
        formatStartFlagList.Add(ChrW(16396), FontStyle.Bold)
      End If
      If Not formatEndFlagList.ContainsKey(ChrW(16406)) Then
        formatEndFlagList.Add(ChrW(16406), FontStyle.Bold)
      End If

      formatierungAktiv = p_enableFormating
      posY = p_y

      ' Measuring at a practically unlimited width stops wrapping, so the line height is one
      ' unwrapped line plus p_linespace. The print rectangle gets the same width, so single words
      ' are never wrapped by doPrintText.
      size = MeasureString(ChrW(16418), p_font, 9999999.0F)
      rect = New RectangleF(p_x, p_y, 9999999.0F, size.Height)
      size = MeasureString(ChrW(16418), p_font, 9999999.0F)
      zeilenHoehe = size.Height + p_linespace

      arrayZeilen = p_txt.Split(ControlChars.Lf)

      ' Pass True on the first call for a text. Later calls for the same text pass False to
      ' continue where the previous page stopped.
      If resetLastLine Then
        lastLine = 0
        lastWord = 0
      End If

      ' lastWord applies only to the first paragraph resumed, because it is set back to 0 once
      ' each paragraph finishes.
      For iZeile = lastLine To UBound(arrayZeilen)
        line = ""
        arrayWoerter = arrayZeilen(iZeile).Split(" "c)

        For iWort = lastWord To UBound(arrayWoerter)
          ' line holds the words already accepted, each followed by ChrW(1120). The candidate word
          ' is added without a separator and measured unwrapped.
          lineTemp = line & arrayWoerter(iWort)
          size = MeasureString(lineTemp, p_font, 9999999.0F)

          If size.Width >= p_width Then
            arrayZeilenWoerter = line.Split(" "c)
            ' The split result's last element is neither measured nor printed, and gaps are
            ' counted as UBound - 1. For example, a split with UBound 4 gives three gaps between
            ' the printed elements 0 to 3.
            anzahlAbstaende = UBound(arrayZeilenWoerter) - 1

            If anzahlAbstaende >= 1 Then
              '
              '   Blocksatz: Breite der Wörter ohne Flags ermitteln
              '
              textBreite = 0
              For iMessen = 0 To UBound(arrayZeilenWoerter) - 1
                ' Flag tokens add no width, but they switch p_font so the following words are
                ' measured in their style.
                If formatStartFlagList.ContainsKey(arrayZeilenWoerter(iMessen)) OrElse formatEndFlagList.ContainsKey(arrayZeilenWoerter(iMessen)) Then
                  p_font = getFontByFormat(arrayZeilenWoerter(iMessen), p_font)
                Else
                  size = MeasureString(arrayZeilenWoerter(iMessen), p_font, 9999999.0F)
                  textBreite = textBreite + size.Width
                  wortWarFlag = False
                End If
              Next

              restBreite = p_width - textBreite
              ' The spare width is shared equally between the gaps. For example, width 100, words
              ' totalling 82 and 3 gaps give a gap of 6.
              abstand = restBreite / anzahlAbstaende
              posX = p_x
              ' This is p_width minus the words and all gaps. By the line above it is zero apart
              ' from rounding, and it is added once after the first word.
              freierPlatz = p_width - (textBreite + abstand * anzahlAbstaende)

              '
              '   Wörter der Zeile drucken
              '
              For iDrucken = 0 To UBound(arrayZeilenWoerter) - 1
                ' Every token passes through getFontByFormat, so a flag changes the font for the
                ' words after it. The token itself is then skipped because wortWarFlag is set.
                p_font = getFontByFormat(arrayZeilenWoerter(iDrucken), p_font)

                If wortWarFlag Then
                  arrayZeilenWoerter(iDrucken) = arrayZeilenWoerter(iDrucken).Remove(0)
                End If

                If wortWarFlag Then
                  wortWarFlag = False
                Else
                  rect.X = posX
                  rect.Y = posY
                  doPrintText(arrayZeilenWoerter(iDrucken), p_font, rect, Alignment.links)

                  If iDrucken = 0 Then
                    posX = posX + freierPlatz
                  End If

                  size = MeasureString(arrayZeilenWoerter(iDrucken), p_font, 9999999.0F)
                  posX = posX + (size.Width + abstand)

                  ' A page break in the middle of a justified line saves the word after the one
                  ' that overflowed as the resume point.
                  If posY >= p_printingArea.Bottom - FooterSize Then
                    If iZeile <= UBound(arrayZeilen) Then
                      lastLine = iZeile
                      lastWord = iWort + 1
                      Return True
                    End If
                  End If
                End If
              Next

              'das aktuelle Wort kommt in die nächste Zeile
              iWort = iWort - 1
              line = ""
              posY = posY + zeilenHoehe
              zeilenAnzahl = zeilenAnzahl + 1

              ' Checked right after moving down a line, so the next page starts with the word that
              ' did not fit.
              If posY >= p_printingArea.Bottom - FooterSize Then
                If iZeile <= UBound(arrayZeilen) Then
                  lastLine = iZeile
                  lastWord = iWort + 1
                  Return True
                End If
              End If
            Else
              '
              '   einzelnes Wort ist breiter als die Zeile: zeichenweise umbrechen
              '
              line = lineTemp
              ' A single word wider than the column is broken into pieces character by character.
              ' Each piece is printed once it reaches p_width, and the loop stops when the rest of
              ' the word fits on a line.
              restText = ""

              Do
                size = MeasureString(restText, p_font, 9999999.0F)
                If size.Width >= p_width Then
                  rect.X = p_x
                  rect.Y = posY
                  doPrintText(restText, p_font, rect, Alignment.links)
                  posY = posY + zeilenHoehe
                  zeilenAnzahl = zeilenAnzahl + 1
                  restText = ""

                  size = MeasureString(line, p_font, 9999999.0F)
                  If size.Width <= p_width Then
                    Exit Do
                  End If
                End If

                restText = restText & line.Substring(0, 1)
                line = line.Substring(1, line.Length - 1)
              Loop

              ' The rest of the broken word stays in line, followed by the separator, so following
              ' words can join it.
              line = line & ChrW(1120)

              If posY >= p_printingArea.Bottom - FooterSize Then
                ' Here a page break is reported only while more paragraphs follow.
                If iZeile < UBound(arrayZeilen) Then
                  lastLine = iZeile
                  lastWord = iWort + 1
                  Return True
                End If
              End If
            End If
          Else
            ' The word fits, so it is kept with its separator and the next word is tried.
            line = line & arrayWoerter(iWort) & ChrW(1120)
          End If

          If posY >= p_printingArea.Bottom - FooterSize Then
            If iZeile <= UBound(arrayZeilen) Then
              lastLine = iZeile
              lastWord = iWort + 1
              Return True
            End If
          End If
        Next

        ' The paragraph's words are used up, so the next paragraph starts at its first word.
        lastWord = 0

        '
        '   letzte Zeile des Absatzes ohne Blocksatz drucken
        '
        If line <> "" Then
          ' The last line is printed unjustified. Each iteration first prints the text gathered in
          ' the previous iteration at offsetX, then reads the next token, so a flag token changes
          ' the font only for the words after it.
          arrayLetzteZeile = line.Split(" "c)
          textBlock = ""
          offsetX = 0

          For iLetzte = 0 To UBound(arrayLetzteZeile)
            arrayLetzteZeile(iLetzte) = arrayLetzteZeile(iLetzte).Trim()

            rect.X = p_x + offsetX
            rect.Y = posY
            doPrintText(textBlock, p_font, rect, Alignment.links)

            size = MeasureString(textBlock, p_font)
            offsetX = offsetX + size.Width
            textBlock = ""

            p_font = getFontByFormat(arrayLetzteZeile(iLetzte), p_font)

            If wortWarFlag Then
              arrayLetzteZeile(iLetzte) = arrayLetzteZeile(iLetzte).Remove(0)
            End If

            If wortWarFlag Then
              wortWarFlag = False
            Else
              textBlock = textBlock & arrayLetzteZeile(iLetzte) & ChrW(1120)
            End If
          Next

          posY = posY + zeilenHoehe
          zeilenAnzahl = zeilenAnzahl + 1
        End If

        ' For example, a last line whose rect.Bottom is 150, a line height of 5 and 4 lines give
        ' 1.5 + 15 + 2.5 = 19.
        lastFormatedBlocktextHeight = rect.Bottom / 100.0F + zeilenHoehe * (zeilenAnzahl - 1) + 2.5

        ' Uses the bottom of the last printed line. Only lastLine is saved here, because lastWord
        ' was already reset for the finished paragraph.
        If rect.Bottom >= p_printingArea.Bottom - FooterSize Then
          If iZeile <= UBound(arrayZeilen) Then
            lastLine = iZeile
            Return True
          End If
        End If
      Next

      ' The whole text has been printed, so both resume indices go back to 0 before returning
      ' False.
      lastWord = 0
      lastLine = 0

      Return False
    End Function

    ''' <summary>
    ''' Liefert die Schrift zum Formatflag
    ''' </summary>
    ''' <param name="Flag">Name der im Format flagtext definiert ist</param>
    ''' <param name="p_font">aktuelle Schrift</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getFontByFormat(ByVal Flag As String, ByVal p_font As Font) As Font

      ' A start flag makes a new Font in the style stored for that flag, which replaces the style.
      ' An end flag makes a Regular one. Any other token returns p_font unchanged and leaves
      ' wortWarFlag as it was.
      Dim textNewStyleFont As Font
      Dim NormalStyleFont As Font

      'Start Flag: Schrift im Format des Flags
      If formatStartFlagList.ContainsKey(Flag) Then
        If formatierungAktiv Then
          textNewStyleFont = New Font(p_font, formatStartFlagList(Flag))
          p_font = textNewStyleFont
        End If
        ' Set even when formatting is disabled, so flag tokens are never printed as text.
        wortWarFlag = True
      End If

      'Ende Flag: wieder normale Schrift
      If formatEndFlagList.ContainsKey(Flag) Then
        If formatierungAktiv Then
          NormalStyleFont = New Font(p_font, FontStyle.Regular)
          p_font = NormalStyleFont
        End If
        wortWarFlag = True
      End If

      Return p_font

    End Function

    Public Function getSchwarzWeisBild(ByVal Image As Image) As Bitmap

      ' Turns an image into a grey 32-bit ARGB copy of the same pixel size and resolution. The
      ' caller owns the returned bitmap, and a missing image gives Nothing.
      Dim RetImage As Object
      Dim ia As System.Drawing.Imaging.ImageAttributes
      Dim Graph As Graphics
      Dim bm As System.Drawing.Imaging.ColorMatrix
      Dim ptsArray()() As Single

      If Image Is Nothing Then
        Return Nothing
      End If

      ia = New System.Drawing.Imaging.ImageAttributes

      ' Make the ColorMatrix.
      ptsArray = New Single(4)() {}
      ' The well-known luma weights 0.299, 0.587 and 0.114 put the same weighted sum into R, G and
      ' B, and alpha is kept. For example, pure red 255,0,0 becomes about 76,76,76.
      ptsArray(0) = New Single() {0.299!, 0.299!, 0.299!, 0.0!, 0.0!}
      ptsArray(1) = New Single() {0.587!, 0.587!, 0.587!, 0.0!, 0.0!}
      ptsArray(2) = New Single() {0.114!, 0.114!, 0.114!, 0.0!, 0.0!}
      ptsArray(3) = New Single() {0.0!, 0.0!, 0.0!, 1.0!, 0.0!}
      ptsArray(4) = New Single() {0.0!, 0.0!, 0.0!, 0.0!, 1.0!}

      bm = New System.Drawing.Imaging.ColorMatrix(ptsArray)
      ia.SetColorMatrix(bm)

      ' Make the result bitmap.
      RetImage = New System.Drawing.Bitmap(Image.Width, Image.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
      ' Copying the resolution keeps the physical size that doPrintLogo works out from pixels and
      ' dpi.
      RetImage.SetResolution(Image.HorizontalResolution, Image.VerticalResolution)
      Graph = Graphics.FromImage(RetImage)

      ' Draw the result onto the result bitmap.
      Graph.DrawImage(Image, New System.Drawing.Rectangle(0, 0, CInt(RetImage.Width), CInt(RetImage.Height)), 0, 0, Image.Width, Image.Height, System.Drawing.GraphicsUnit.Pixel, ia)

      ' Free resources.
      Graph.Dispose()
      ia.Dispose()

      Return CType(RetImage, Bitmap)

    End Function

    Public Function transformStoerobjekteBilderToSW(ByVal p_arrStoerobjekteBilder As List(Of Image), ByVal p_AusdruckSW As Boolean) As List(Of Image)
      ' In colour mode the caller's own list object is returned. Otherwise a new list holds a grey
      ' copy of each image, and any missing image stays Nothing in it.
      If Not p_AusdruckSW Then Return p_arrStoerobjekteBilder

      Dim retList As New List(Of Image)
      For Each aBild As Image In p_arrStoerobjekteBilder
        retList.Add(getSchwarzWeisBild(aBild))
      Next
      Return retList
    End Function

    ''' <summary>
    ''' Hier wird eine Notiz gedruckt, Überschrift und Text
    ''' für Zusatz PDF Uploadnotiz.
    ''' </summary>
    ''' <param name="p_printingArea"></param>
    ''' <param name="p_key">Headline der Notiz</param>
    ''' <param name="p_fontsKey">Schriftstil für Headline</param>
    ''' <param name="p_fontsValue">Schriftstil für Text</param>
    ''' <param name="p_value">Text</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doPrintKeyValueNotiz(ByVal p_printingArea As RectangleF, ByVal p_key As String, ByVal p_fontsKey As Font, ByVal p_fontsValue As Font, ByVal p_value As String) As RectangleF

      'Zeilenhöhe
      Dim textHeight As Single
      Dim KeyRect As RectangleF
      Dim ausrichtung As Alignment
      Dim keyTextDIN As SizeF
      Dim valueTextDIN As SizeF
      Dim ResultRect As RectangleF

      KeyRect = p_printingArea
      textHeight = 0

      keyTextDIN = MeasureString(p_key, p_fontsKey, KeyRect.Width)
      valueTextDIN = MeasureString(p_value, p_fontsValue, KeyRect.Width)
      ' The cell height is the larger of headline and text height plus the headline height again,
      ' leaving room for the headline above text that is anchored to the bottom. For example,
      ' heights of 5 and 20 give 25.
      textHeight = Math.Max(keyTextDIN.Height, valueTextDIN.Height) + MeasureString(p_key, p_fontsKey, KeyRect.Width).Height

      KeyRect.Height = textHeight + 0.5

      ' The background is drawn whenever the output is in colour, in either print design.
      If Not AusdruckSW Then
        Using valuePairBrush As New SolidBrush(Style.Color.Druck.getValuePairBackcolor)
          Me.doPrintRectangle(valuePairBrush, KeyRect.Left, KeyRect.Y, KeyRect.Right - KeyRect.Left, KeyRect.Height - 1)
        End Using
      End If

      ausrichtung = Alignment.links
      Me.doPrintText(p_key, p_fontsKey, KeyRect, ausrichtung)

      ausrichtung = Alignment.unten_links
      Me.doPrintText(p_value, p_fontsValue, KeyRect, ausrichtung)

      ' Returns the area below the note with no extra gap. The shading stops 0.5 below that edge.
      ResultRect = New RectangleF(p_printingArea.Left, p_printingArea.Top + textHeight, p_printingArea.Width, p_printingArea.Height - textHeight)

      Return ResultRect

    End Function

    ''' <summary>
    ''' Setzt das Bild so, dass das bild auf der rechten Seite steht.
    ''' </summary>
    ''' <param name="p_maxWidth">breite für Bild</param>
    ''' <param name="p_printingArea">Druckbereich für Bild</param>
    ''' <param name="p_Bild">Image was resized und gedruckt werden soll</param>
    ''' <param name="p_BildText">Bildunterschrift des Bildes</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ResizeBildundDruckenRechtesBild(ByVal p_maxWidth As Decimal, ByVal p_printingArea As RectangleF, ByVal p_Bild As Image, ByVal p_BildText As String) As Single

      Dim factor As Object
      Dim newRectBild As RectangleF

      If p_Bild Is Nothing Then
        Return 0
      End If

      ' factor = p_maxWidth / pixel width, so the scaled width is exactly p_maxWidth. For example,
      ' p_maxWidth 80 on a 400-pixel image gives factor 0.2.
      factor = p_maxWidth / CDec(p_Bild.Width)

      ' X does not depend on the area: it is the scaled width + 25. For example, a width of 80
      ' puts the image at 105. Y is the area's top.
      newRectBild = New RectangleF(CSng(factor * p_Bild.Width + 25), p_printingArea.Y, CSng(factor * p_Bild.Width), CSng(factor * p_Bild.Height))

      ' Black and white output prints a grey copy, which is released after drawing.
      If AusdruckSW Then
        Using swBild As Bitmap = getSchwarzWeisBild(p_Bild)
          Me.doPrintImage(newRectBild, swBild, Alignment.mitte, 0.0F)
        End Using
      Else
        ' In colour mode p_Bild must be a Bitmap, because CType to Bitmap throws for other image
        ' types.
        Me.doPrintImage(newRectBild, CType(p_Bild, Bitmap), Alignment.mitte, 0.0F)
      End If

      ' The caption rectangle is moved down by half the image height + 3, and the caption is
      ' centred in it.
      newRectBild.Y = CSng(newRectBild.Y + (factor * p_Bild.Height / 2 + 3))
      doPrintText(p_BildText, Style.Font.Druck.getArial10Regular, newRectBild, Alignment.mitte)

      ' Returns the scaled image height, without the caption, for the caller to advance by.
      Return CSng(factor * p_Bild.Height)
    End Function


    ''' <summary>
    ''' Same as the right-hand version, but placed at the area's X, and it returns 0 when there is
    ''' no image.
    ''' </summary>
    Public Function ResizeBildundDruckenLinkesBild(ByVal p_maxWidth As Decimal, ByVal p_printingArea As RectangleF, ByVal p_Bild As Image, ByVal p_BildText As String) As Single

      Dim factor As Object
      Dim newRectBild As RectangleF
      Dim CalculatedValue As Single

      If p_Bild Is Nothing Then
        Return CalculatedValue
      End If

      factor = p_maxWidth / CDec(p_Bild.Width)

      newRectBild = New RectangleF(p_printingArea.X, p_printingArea.Y, CSng(factor * p_Bild.Width), CSng(factor * p_Bild.Height))

      If AusdruckSW Then
        Using swBild As Bitmap = getSchwarzWeisBild(p_Bild)
          Me.doPrintImage(newRectBild, swBild, Alignment.mitte, 0.0F)
        End Using
      Else
        Me.doPrintImage(newRectBild, CType(p_Bild, Bitmap), Alignment.mitte, 0.0F)
      End If

      newRectBild.Y = CSng(newRectBild.Y + (factor * p_Bild.Height / 2 + 3))
      doPrintText(p_BildText, Style.Font.Druck.getArial10Regular, newRectBild, Alignment.mitte)

      Return CSng(factor * p_Bild.Height)

    End Function

    ''' <summary>
    ''' gibt ein Notiz Block aus, der sich dynamisch auf ein Panel legt
    ''' </summary>
    ''' <param name="p_rectangleF">der Rechteck, muss der Printing Area entsprechen</param>
    ''' <param name="p_Headline">Headline der Notiz</param>
    ''' <param name="p_FontKey">Schriftart für Headline</param>
    ''' <param name="p_FontValue">Schriftart des reinen Texts</param>
    ''' <param name="p_Value">Text des Notizblocks</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doPrintNotiz(ByVal p_rectangleF As RectangleF, ByVal p_Headline As String, ByVal p_FontKey As Font, ByVal p_FontValue As Font, ByVal p_Value As String) As RectangleF

      ' Returns the remaining area below the note, as computed by doPrintKeyValueNotiz.
      p_rectangleF = doPrintKeyValueNotiz(p_rectangleF, p_Headline, p_FontKey, p_FontValue, p_Value)

      Return p_rectangleF

    End Function

    ' Die folgenden Mitglieder sind von ihren Aufrufern (der Zusammenfassung) her geschrieben.

    ''' <summary>Die Sprache des Ausdrucks: die Sprache des Programms.</summary>
    Public ReadOnly Property Sprache As System.Globalization.CultureInfo
      Get
        ' The culture currently set in Sprache.Sprache, read fresh on each access.
        Return Global.Galnelio.Sprache.Sprache.CurrentCultureInfo
      End Get
    End Property

    ''' <summary>Die Druckart des Ausdrucks (0 = normal), von der die Abstände der Zusammenfassung abhängen.</summary>
    Public Property Druckmodus As Integer

    ''' <summary>Die Beschriftung zum Textschlüssel p_TextKey in der Sprache des Ausdrucks, wie getText.</summary>
    Public Function getLabel(ByVal p_TextKey As String, Optional ByVal p_Sprache As System.Globalization.CultureInfo = Nothing) As String
      ' The text comes from getText(String), so without a lookup delegate the key itself is
      ' returned.
      Return getText(p_TextKey)
    End Function

    ''' <summary>Eine Zeile Text über die Breite des Bereichs, wie doPrintHeadlineSub; gibt ihre Höhe zurück.</summary>
    Public Function LineHeight(ByVal p_auchDrucken As Boolean, ByVal p_printingArea As RectangleF, ByVal p_Text As String) As Single
      ' Uses m_fontHeadlineSub, so the returned height includes the gap of 2, and an empty text
      ' gives 0.
      Return doPrintHeadlineSub(p_auchDrucken, p_printingArea, p_Text)
    End Function

    ''' <summary>Der Rahmen der Seite in der Sprache p_Sprache (der des Ausdrucks), mit den Angaben des Anwenders, wie doPrintFrame.</summary>
    Public Overloads Function doPrintFrame(ByVal p_auchDrucken As Boolean, ByVal p_Sprache As System.Globalization.CultureInfo, ByVal p_HauptUeberschrift As String, ByVal p_ExtraInfos As Boolean, ByVal p_ForceBanner As Boolean, ByVal p_akutelleDZ As Global.Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
      ' Forwards to the base doPrintFrame with True as its second argument and the other arguments
      ' unchanged.
      Return doPrintFrame(p_auchDrucken, True, p_HauptUeberschrift, p_ExtraInfos, p_ForceBanner, p_akutelleDZ)
    End Function

  End Class

End Namespace
