' Prints the material list of a bill of materials as a table that spans as many pages as it needs,
' with an optional total-price column. reset must run before the first print, because only reset
' sets the page flag that print and hasMorePages read; it also rewinds to the first item. Each
' print call draws the page frame and passes the rectangle it returns to drucke_Materialliste,
' which lays out the columns, draws a page label and a header band, and then draws as many rows as
' fit. Where it stops it stores the next item index and the number of zero-quantity items skipped
' so far, so the following page resumes there with continuous position numbers; once the loop runs
' past the last item, print clears the flag and the range ends. Two private helpers compute footer
' rectangles, one of them also drawing footer text and a conditional hint.
Imports Galnelio.PVscout
Imports Galnelio.Druck

Namespace Galnelio.PVscout
''' <summary>
''' Subclass of PrintRange whose overrides give the print engine the paging, margins and orientation
''' for the material list.
''' </summary>
Public Class PrintRangeMaterialliste
    Inherits PrintRange

    Private SeitenAnzahl_Materialliste As Integer

    Private m_SeiteMaterialliste As Boolean             'Nach dem Druck der Seite wird die Variable auf false gesetzt 
    'um zu erkennen ob 1x die Seite schon gedruckt wurde

    Private m_SeiteMateriallisteVorgabe As Boolean      'Zu Druckende Seite

    ''' <summary>
    ''' The list whose items become rows; Nothing or an empty list makes the range finish on its
    ''' first page with only the frame drawn.
    ''' </summary>
    Private m_Artikelliste As Stueckliste.BillOfMaterials
    Private m_AktuellerArtikelIndex As Integer          'Merkt sich den Index des Artikels, der beim Druck 
    '                                                   der Materialliste am obersten jeder Seitte stehen muss.
    Private m_Anzahl0MengeArtiel As Integer

    ''' <summary>
    ''' Column geometry in the units the print engine uses, rewritten at the start of every
    ''' drucke_Materialliste call; each start position is the previous column's start plus its
    ''' width, so the columns tile the frame from left to right.
    ''' </summary>
    Private m_Materialliste_SpaltePosition_StartPosition_mm As Integer
    Private m_Materialliste_SpaltePosition_Breite_mm As Integer
    Private m_Materialliste_SpalteArtikelNummer_StartPosition_mm As Integer
    Private m_Materialliste_SpalteArtikelNummer_Breite_mm As Integer
    Private m_Materialliste_SpalteArtikelBezeichnung_StartPosition_mm As Integer
    Private m_Materialliste_SpalteArtikelBezeichnung_Breite_mm As Integer
    Private m_Materialliste_SpalteAnzahl_StartPosition_mm As Integer
    Private m_Materialliste_SpalteAnzahl_Breite_mm As Integer
    Private m_Materialliste_SpalteVerpackungseinheit_StartPosition_mm As Integer
    Private m_Materialliste_SpalteVerpackungseinheit_Breite_mm As Integer
    Private m_Materialliste_SpalteEinheit_StartPosition_mm As Integer
    Private m_Materialliste_SpalteEinheit_Breite_mm As Integer
    Private m_Materialliste_SpalteKosten_Breite_mm As Integer
    Private m_Materialliste_SpalteKosten_StartPosition_mm As Integer

    ''' <summary>
    ''' Set once in the constructor and passed to drucke_Materialliste, where it adds the cost
    ''' column and narrows three other columns.
    ''' </summary>
    Private m_printMitPreisen As Boolean

    ''' <summary>
    ''' Created once by initFonts from the style's default font family; the two 10 fields use
    ''' c_BetweenLargeSize and the 6 field uses c_smallSize.
    ''' </summary>
    Private m_fontArial10Regular As System.Drawing.Font
    Private m_fontArial6Regular As System.Drawing.Font
    Private m_fontArial10Bold As System.Drawing.Font


    ''' <summary>
    ''' True only between a reset that requested the page and the print call whose table reaches the
    ''' end of the list.
    ''' </summary>
    Public Overrides Function hasMorePages() As Boolean
        Return m_SeiteMaterialliste
    End Function

    ''' <summary>
    ''' A long list keeps the flag set, so the range asks for another page. Returns True whenever a
    ''' page was drawn, and False when no page is pending, for instance before reset has run.
    ''' </summary>
    Public Overrides Function print() As Boolean
        'Seite Material - und wenn mit Montagematerial gearbeitet wird
        If (m_SeiteMaterialliste) Then
            'Ist die ganze Liste gedruckt, wird keine weitere Seite benoetigt
            If (drucke_Materialliste(PrintEngine.doPrintFrame(True, PrintEngine.isCurrentPageFirstPageInRage(), Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite("", PrintEngine.isCurrentPageFirstPageInRage()), False, False, Nothing), m_printMitPreisen)) Then
                m_SeiteMaterialliste = False
            End If

            Return True
        End If

        Return False

    End Function

    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    Public Overrides Function Landscape() As Boolean
        ' The trailing AndAlso False makes the result False whatever the flag holds, so the list
        ' prints in portrait.
        Return (m_SeiteMaterialliste = True) AndAlso False
    End Function

    ''' <summary>
    ''' Starts the list again from the first item. The page is printed only when
    ''' m_SeiteMateriallisteVorgabe is set, because allow_Materialliste always returns True.
    ''' </summary>
    ''' <summary>
    ''' Die Materialliste der Stückliste, auf Wunsch mit Preisen; p_Vorgabe wählt die Seite, die
    ''' nach reset() gedruckt wird.
    ''' </summary>
    Public Sub New(ByVal p_Vorgabe As Boolean, ByVal p_Artikelliste As Stueckliste.BillOfMaterials, ByVal p_printMitPreisen As Boolean)
        ' Only stores the request; the page flag stays False until reset combines it with
        ' allow_Materialliste.
        m_SeiteMateriallisteVorgabe = p_Vorgabe
        m_Artikelliste = p_Artikelliste
        m_printMitPreisen = p_printMitPreisen
        initFonts()
    End Sub

    Public Overrides Sub reset()

        ' Rewinding the index and zeroing the skip counter lets a second print run restart at item
        ' 0 with position 1.
        m_AktuellerArtikelIndex = 0
        m_Anzahl0MengeArtiel = 0

        'Wenn keine Vorgabe von außen vorliegt, kann trotzdem die Seite gedruckt werden, wenn eine enstprechende Lizenz vorliegt
        m_SeiteMaterialliste = m_SeiteMateriallisteVorgabe AndAlso (allow_Materialliste())

    End Sub

    Private Function allow_Materialliste() As Boolean
        Return (True)
    End Function


    ''' <summary>
    ''' The same Font objects are reused for every page drawn by this range.
    ''' </summary>
    Private Sub initFonts()
        m_fontArial10Bold = New Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, Drawing.FontStyle.Bold)
        m_fontArial6Regular = New Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_smallSize, Drawing.FontStyle.Regular)
        m_fontArial10Regular = New Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, Drawing.FontStyle.Regular)
    End Sub


    'Druckt die Materialliste, drucckt dabei nur soviele Einträge, wie in den Rahmen passen
    Private Function drucke_Materialliste(ByVal p_printingArea As Drawing.RectangleF, ByVal p_printMitPreisen As Boolean) As Boolean

        ' Returns True when the list is finished and False when items remain for the next page; y
        ' is the running top edge of the next thing to draw.
        Dim y As Single

        Dim zeilenHoehe As Single
        Dim zeilenHoeheUeberschrift As Single

        Dim artikelMenge As Double
        Dim verpackungsFaktor As Double
        Dim artikelGesamtpreis As Double


        Dim seitenNummer As Integer

        Dim s_position As String
        Dim s_artikelnummer As String
        Dim s_artikelbezeichnung As String
        Dim s_ueberschriftBezeichnung As String
        Dim s_anzahl As String
        Dim s_einheit As String
        Dim s_VerpackungseinheitTXT As String
        Dim s_gesamtPreis As String

        Dim anzahlImPaket As Decimal

        Dim farbe As Drawing.Color
        Dim groesse As Drawing.SizeF

        Dim artikel As Stueckliste.BillOfMaterialsItem

        Dim lastIndex As Integer

        ' Second descriptions of inverter packages longer than this are cut to their first 380
        ' characters plus an ellipsis, so 450 characters become 383.
        Const c_max_count_of_characters As Integer = 400

        ' Nothing or an empty list counts as finished before any header is drawn, so print clears
        ' the flag after this frame-only page.
        If (m_Artikelliste Is Nothing) Then Return True
        If (m_Artikelliste.Count = 0) Then Return True

        'Spaltenbreiten festlegen
        m_Materialliste_SpaltePosition_Breite_mm = 10
        m_Materialliste_SpalteArtikelNummer_Breite_mm = 30
        m_Materialliste_SpalteAnzahl_Breite_mm = 17
        m_Materialliste_SpalteVerpackungseinheit_Breite_mm = 17
        m_Materialliste_SpalteEinheit_Breite_mm = 19

        ' With prices, the cost column takes 15 while the article number, packaging unit and unit
        ' columns each give up 5, so the fixed columns total 93 in both layouts and the
        ' description keeps the same width.
        If (p_printMitPreisen) Then
            m_Materialliste_SpalteKosten_Breite_mm = 15
            m_Materialliste_SpalteArtikelNummer_Breite_mm = 25
            m_Materialliste_SpalteVerpackungseinheit_Breite_mm = 12
            m_Materialliste_SpalteEinheit_Breite_mm = 14
        Else
            m_Materialliste_SpalteKosten_Breite_mm = 0
        End If

        'Die Artikelbezeichnung erhaelt die restliche Breite
        m_Materialliste_SpalteArtikelBezeichnung_Breite_mm = CInt(0 + p_printingArea.Width - m_Materialliste_SpaltePosition_Breite_mm - m_Materialliste_SpalteArtikelNummer_Breite_mm - m_Materialliste_SpalteAnzahl_Breite_mm - m_Materialliste_SpalteVerpackungseinheit_Breite_mm - m_Materialliste_SpalteEinheit_Breite_mm - m_Materialliste_SpalteKosten_Breite_mm)

        'Startpositionen der Spalten
        m_Materialliste_SpaltePosition_StartPosition_mm = CInt(p_printingArea.Left)
        ' Example for a frame 180 wide at left 20 without prices: the description gets CInt(180 −
        ' 93) = 87, and the columns start at 20, 30, 60, 147, 164 and 181, with the zero-width
        ' cost column at 200, the frame's right edge.
        m_Materialliste_SpalteArtikelNummer_StartPosition_mm = m_Materialliste_SpaltePosition_StartPosition_mm + m_Materialliste_SpaltePosition_Breite_mm
        m_Materialliste_SpalteArtikelBezeichnung_StartPosition_mm = m_Materialliste_SpalteArtikelNummer_StartPosition_mm + m_Materialliste_SpalteArtikelNummer_Breite_mm
        m_Materialliste_SpalteAnzahl_StartPosition_mm = m_Materialliste_SpalteArtikelBezeichnung_StartPosition_mm + m_Materialliste_SpalteArtikelBezeichnung_Breite_mm
        m_Materialliste_SpalteVerpackungseinheit_StartPosition_mm = m_Materialliste_SpalteAnzahl_StartPosition_mm + m_Materialliste_SpalteAnzahl_Breite_mm
        m_Materialliste_SpalteEinheit_StartPosition_mm = m_Materialliste_SpalteVerpackungseinheit_StartPosition_mm + m_Materialliste_SpalteVerpackungseinheit_Breite_mm
        m_Materialliste_SpalteKosten_StartPosition_mm = m_Materialliste_SpalteEinheit_StartPosition_mm + m_Materialliste_SpalteEinheit_Breite_mm

        y = p_printingArea.Top
        ' One unit of padding below the frame top.
        y += 1

        'Seitenangabe
        PrintEngine.doPrintText(String.Format(Global.PVscout.Sprache.Sprache.getText(""), PrintEngine.getCurrentPageInRage(), PrintEngine.TotalPages), m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(p_printingArea.Left, y + 1, p_printingArea.Width, 10), Druck.PrintEngine.Alignment.Middle)
        y += 10

        '1. Ausgabe der Tabellenueberschrift
        s_ueberschriftBezeichnung = Global.PVscout.Sprache.Sprache.getText("") & " " & Global.PVscout.Sprache.Sprache.getText("")
        ' The description heading is two translated texts joined by a space; its measured height
        ' plus 2 sets the height of the whole header band, and every header cell uses that height.
        groesse = PrintEngine.MeasureString(s_ueberschriftBezeichnung, m_fontArial10Bold)
        zeilenHoeheUeberschrift = CSng(groesse.Height + 2.0)

        ' The band spans the full frame width: gray for black-and-white output, the style's header
        ' colour otherwise.
        PrintEngine.doPrintRectangle(New Drawing.SolidBrush(CType(IIf(ModDruck.AusdruckSW, Drawing.Color.Gray, Style.Color.Druck.getStuecklistenUberschriftBackcolor()), Drawing.Color)), p_printingArea.Left, y, p_printingArea.Width, zeilenHoeheUeberschrift)

        PrintEngine.doPrintText(Global.PVscout.Sprache.Sprache.getText(""), m_fontArial10Bold, New Drawing.SolidBrush(Style.Color.Druck.getHeaderTitleForecolor()), New Drawing.RectangleF(m_Materialliste_SpaltePosition_StartPosition_mm, y, m_Materialliste_SpaltePosition_Breite_mm, zeilenHoeheUeberschrift), Druck.PrintEngine.Alignment.Middle)
        PrintEngine.doPrintText(Global.PVscout.Sprache.Sprache.getText(""), m_fontArial10Bold, New Drawing.SolidBrush(Style.Color.Druck.getHeaderTitleForecolor()), New Drawing.RectangleF(m_Materialliste_SpalteArtikelNummer_StartPosition_mm, y, m_Materialliste_SpalteArtikelNummer_Breite_mm, zeilenHoeheUeberschrift), Druck.PrintEngine.Alignment.Left)
        PrintEngine.doPrintText(s_ueberschriftBezeichnung, m_fontArial10Bold, New Drawing.SolidBrush(Style.Color.Druck.getHeaderTitleForecolor()), New Drawing.RectangleF(m_Materialliste_SpalteArtikelBezeichnung_StartPosition_mm, y, m_Materialliste_SpalteArtikelBezeichnung_Breite_mm, zeilenHoeheUeberschrift), Druck.PrintEngine.Alignment.Left)
        PrintEngine.doPrintText(Global.PVscout.Sprache.Sprache.getText(""), m_fontArial10Bold, New Drawing.SolidBrush(Style.Color.Druck.getHeaderTitleForecolor()), New Drawing.RectangleF(m_Materialliste_SpalteAnzahl_StartPosition_mm, y, m_Materialliste_SpalteAnzahl_Breite_mm, zeilenHoeheUeberschrift), Druck.PrintEngine.Alignment.Middle)
        PrintEngine.doPrintText(Global.PVscout.Sprache.Sprache.getText(""), m_fontArial10Bold, New Drawing.SolidBrush(Style.Color.Druck.getHeaderTitleForecolor()), New Drawing.RectangleF(m_Materialliste_SpalteVerpackungseinheit_StartPosition_mm, y, m_Materialliste_SpalteVerpackungseinheit_Breite_mm, zeilenHoeheUeberschrift), Druck.PrintEngine.Alignment.Middle)
        PrintEngine.doPrintText(Global.PVscout.Sprache.Sprache.getText(""), m_fontArial10Bold, New Drawing.SolidBrush(Style.Color.Druck.getHeaderTitleForecolor()), New Drawing.RectangleF(m_Materialliste_SpalteEinheit_StartPosition_mm, y, m_Materialliste_SpalteEinheit_Breite_mm, zeilenHoeheUeberschrift), Druck.PrintEngine.Alignment.Middle)

        If (p_printMitPreisen) Then
            PrintEngine.doPrintText(Global.PVscout.Sprache.Sprache.getText(""), m_fontArial10Bold, New Drawing.SolidBrush(Style.Color.Druck.getHeaderTitleForecolor()), New Drawing.RectangleF(m_Materialliste_SpalteKosten_StartPosition_mm, y, m_Materialliste_SpalteKosten_Breite_mm, zeilenHoeheUeberschrift), Druck.PrintEngine.Alignment.Middle)
        End If

        ' One unit gap between the header band and the first row.
        y += zeilenHoeheUeberschrift + 1

        'Vorgabewerte zuruecksetzen
        s_einheit = String.Empty
        s_position = String.Empty
        s_artikelnummer = String.Empty
        s_artikelbezeichnung = String.Empty
        s_anzahl = String.Empty
        s_VerpackungseinheitTXT = String.Empty
        s_gesamtPreis = String.Empty
        artikelMenge = 0
        verpackungsFaktor = 0
        zeilenHoehe = 0
        ' The For statement assigns lastIndex itself; after a full pass VB leaves it at Count, one
        ' past the last index, and the completion test below relies on that.
        lastIndex = 0

        '2. Artikel ab dem aktuellen Index drucken
        For lastIndex = m_AktuellerArtikelIndex To m_Artikelliste.Count - 1
            'Unterbinden das Artikel ohne anzahl mit aufgefuehrt werden
            If (m_Artikelliste.Items(lastIndex).Anzahl > 0) Then
                ' Items whose quantity is zero or negative fall to the Else branch, where they are
                ' only counted.
                artikel = m_Artikelliste.Items(lastIndex)

                If (artikel.Artikel.Einheit Is Nothing) Then
                    ' Writes the default unit back into the shared item, so the unit text and the
                    ' meter check below see a unit, and so does any later reader of the list.
                    artikel.Artikel.Einheit = Typ.Unit.STUECK
                End If

                'Positionsnummer ohne die uebersprungenen Artikel
                seitenNummer = lastIndex + 1 - m_Anzahl0MengeArtiel
                ' Position = index + 1 − items skipped so far; the counter is a field, so
                ' numbering continues across pages. With quantities 2, 0, 5: index 0 gives 1,
                ' index 1 is skipped, index 2 gives 2 + 1 − 1 = 2.
                s_position = seitenNummer.ToString()

                s_artikelnummer = ModPVscout.sollArtikelNummerAnzgezeigtWerden(artikel.Artikel.Artikelnummer)

                ' The manufacturer becomes a prefix followed by a space unless it is blank after
                ' trimming or equals the text PrintEngine.getText returns for the key used here.
                If (String.IsNullOrEmpty(Trim(artikel.Artikel.Hersteller)) OrElse String.Equals(artikel.Artikel.Hersteller, PrintEngine.getText(""))) Then
                    s_artikelbezeichnung = String.Empty
                Else
                    s_artikelbezeichnung = artikel.Artikel.Hersteller & " "
                End If

                If (artikel.Artikel.Beschreibung1 IsNot Nothing) Then
                    s_artikelbezeichnung = s_artikelbezeichnung & artikel.Artikel.Beschreibung1.getArtikelText()
                End If

                ' Only inverter packages append their second description, truncated as described
                ' at c_max_count_of_characters.
                If (TypeOf artikel.Artikel Is Global.PVscout.Artikel.Wechselrichterpaket) Then
                    If (artikel.Artikel.Beschreibung2.getArtikelText().Length <= c_max_count_of_characters) Then
                        s_artikelbezeichnung = s_artikelbezeichnung & " " & artikel.Artikel.Beschreibung2.getArtikelText()
                    Else
                        s_artikelbezeichnung = s_artikelbezeichnung & " " & artikel.Artikel.Beschreibung2.getArtikelText().Substring(0, 380) & "..."
                    End If
                End If

                ' anzahlImPaket holds the quantity as a Decimal for display; for the meter unit
                ' below it is reused for the rounded packaging unit.
                anzahlImPaket = artikel.Anzahl
                s_anzahl = anzahlImPaket.ToString()
                artikelMenge = CDbl(artikel.Anzahl)
                s_einheit = artikel.Artikel.Einheit.ToString()
                s_VerpackungseinheitTXT = ModPVscout.VerpackungseinheitUeberschreiben(m_Artikelliste.Items(lastIndex))

                ' For METER_ZWEI_NKST, matched by its short text key, the packaging unit is shown
                ' rounded to 3 decimals (1.23456 as 1.235) and used as a price factor; any other
                ' unit keeps the text from VerpackungseinheitUeberschreiben and a factor of 1.
                If (artikel.Artikel IsNot Nothing AndAlso artikel.Artikel.Einheit IsNot Nothing AndAlso artikel.Artikel.Einheit.TextKeyKurz = Typ.Unit.METER_ZWEI_NKST.TextKeyKurz) Then
                    anzahlImPaket = Math.Round(artikel.VerpackungsEinheit, 3)
                    s_VerpackungseinheitTXT = anzahlImPaket.ToString("")
                    verpackungsFaktor = CDbl(artikel.VerpackungsEinheit)
                Else
                    verpackungsFaktor = 1
                End If

                ' Total = price × factor × quantity: price 2.5, packaging unit 1.2 and quantity 10
                ' give 30 for the meter unit; price 4 and quantity 3 give 12 for any other unit.
                artikelGesamtpreis = CDbl(artikel.Artikel.Preis) * verpackungsFaktor * artikelMenge
                s_gesamtPreis = artikelGesamtpreis.ToString("") & ""

                artikel = Nothing

                ' Measuring at the description column width lets the text wrap, so a long
                ' description makes the whole row taller, and every other cell in the row takes
                ' that height.
                groesse = PrintEngine.MeasureString(s_artikelbezeichnung, m_fontArial10Regular, m_Materialliste_SpalteArtikelBezeichnung_Breite_mm)
                zeilenHoehe = groesse.Height

                'Nachschauen, naechste Zeile braucht mehr als der Rest vom Blatt uebrig ist. 
                If (y + zeilenHoehe > p_printingArea.Bottom - 5) Then
                    ' Leaving here keeps lastIndex on this unprinted item, so the next page starts
                    ' with it; the last 5 units above the frame bottom stay empty. The item was
                    ' not counted as skipped, so the next page gives it the same position.
                    Exit For
                End If

                'Jede zweite Zeile, einfaerben
                If ((lastIndex - m_Anzahl0MengeArtiel) Mod 2 = 1) Then
                    ' lastIndex − skipped equals position − 1, so rows with even positions (2, 4,
                    ' …) get the gray stripe across all seven columns, including the cost width,
                    ' which is 0 without prices.
                    farbe = Drawing.Color.LightGray
                    Using zeilenBrush As New Drawing.SolidBrush(farbe)
                        PrintEngine.doPrintRectangle(zeilenBrush, m_Materialliste_SpaltePosition_StartPosition_mm, y, m_Materialliste_SpaltePosition_Breite_mm + m_Materialliste_SpalteArtikelNummer_Breite_mm + m_Materialliste_SpalteArtikelBezeichnung_Breite_mm + m_Materialliste_SpalteAnzahl_Breite_mm + m_Materialliste_SpalteVerpackungseinheit_Breite_mm + m_Materialliste_SpalteEinheit_Breite_mm + m_Materialliste_SpalteKosten_Breite_mm, zeilenHoehe)
                    End Using
                End If

                'Texte drucken
                PrintEngine.doPrintText(s_position, m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(m_Materialliste_SpaltePosition_StartPosition_mm, y, m_Materialliste_SpaltePosition_Breite_mm, zeilenHoehe), Druck.PrintEngine.Alignment.Middle)
                PrintEngine.doPrintText(s_artikelnummer, m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(m_Materialliste_SpalteArtikelNummer_StartPosition_mm, y, m_Materialliste_SpalteArtikelNummer_Breite_mm, zeilenHoehe), Druck.PrintEngine.Alignment.Left)
                PrintEngine.doPrintText(s_artikelbezeichnung, m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(m_Materialliste_SpalteArtikelBezeichnung_StartPosition_mm, y, m_Materialliste_SpalteArtikelBezeichnung_Breite_mm, zeilenHoehe), Druck.PrintEngine.Alignment.Left)
                PrintEngine.doPrintText(s_anzahl, m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(m_Materialliste_SpalteAnzahl_StartPosition_mm, y, m_Materialliste_SpalteAnzahl_Breite_mm, zeilenHoehe), Druck.PrintEngine.Alignment.Middle)
                PrintEngine.doPrintText(s_VerpackungseinheitTXT, m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(m_Materialliste_SpalteVerpackungseinheit_StartPosition_mm, y, m_Materialliste_SpalteVerpackungseinheit_Breite_mm, zeilenHoehe), Druck.PrintEngine.Alignment.Middle)
                PrintEngine.doPrintText(s_einheit, m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(m_Materialliste_SpalteEinheit_StartPosition_mm, y, m_Materialliste_SpalteEinheit_Breite_mm, zeilenHoehe), Druck.PrintEngine.Alignment.Middle)

                If (p_printMitPreisen) Then
                    'Gesamtpreis drucken
                    PrintEngine.doPrintText(s_gesamtPreis, m_fontArial10Regular, Drawing.Brushes.Black, New Drawing.RectangleF(m_Materialliste_SpalteKosten_StartPosition_mm, y, m_Materialliste_SpalteKosten_Breite_mm, zeilenHoehe), Druck.PrintEngine.Alignment.Middle)
                End If

                ' The next row starts directly below this one; skipped items take no vertical
                ' space.
                y += zeilenHoehe
            Else
                m_Anzahl0MengeArtiel = m_Anzahl0MengeArtiel + 1
            End If
        Next

        'Beim naechsten Aufruf wird ab diesem Artikel weitergedruckt
        m_AktuellerArtikelIndex = lastIndex

        ' Example: with 25 items of which 18 fit, the break stores index 18 and returns False, so
        ' print keeps the flag and the next page resumes with the 19th item.
        If (m_AktuellerArtikelIndex >= m_Artikelliste.Count) Then
            'Ganz Liste wurde gedruckt
            Return True
        Else
            'Materialliste ist noch nicht fertig gedruckt
            Return False
        End If

    End Function


    'Druck ZusammenfassungDruckeFusszeile
    Private Function ZusammenfassungDruckeFusszeile(ByVal p_rect As Drawing.RectangleF, Optional ByVal p_StatikDrucken As Boolean = False) As Drawing.RectangleF

        ' Draws a small footer text right-aligned against the bottom of p_rect and, under some
        ' project conditions, a centred hint 2.5 lower, then returns a rectangle whose top lies
        ' one footer height above p_rect's bottom.
        Dim fusszeileHoehe As Single
        Dim addSpaceSize As Single

        Dim textBottomLine As String
        Dim textHinweis As String
        Dim groesse As Drawing.SizeF
        Dim rect As Drawing.RectangleF

        ' The height measured here is replaced by the wrapped measurement of the real footer text
        ' below.
        groesse = PrintEngine.Graphics.MeasureString("", m_fontArial6Regular)
        fusszeileHoehe = groesse.Height

        textBottomLine = PrintEngine.getText("")

        ' Measuring at the rect width wraps the text, so a long footer gives a taller band that
        ' still ends at p_rect's bottom.
        groesse = PrintEngine.Graphics.MeasureString(textBottomLine, m_fontArial6Regular, CInt(p_rect.Width))
        fusszeileHoehe = groesse.Height

        addSpaceSize = 0
        ' Moves both footer texts down by 0.5 when the design check returns True and the current
        ' page is not the first of the range.
        If PVscout20DruckDesign() = True AndAlso PrintEngine.getCurrentPageInRage() <> 1 Then
            addSpaceSize = 0.5
        End If

        PrintEngine.doPrintText(textBottomLine, m_fontArial6Regular, New Drawing.RectangleF(p_rect.X, p_rect.Y + p_rect.Height - fusszeileHoehe + addSpaceSize, p_rect.Width, fusszeileHoehe), Druck.PrintEngine.Alignment.Right)

        'Hinweis nur, wenn die Lastzonen unbekannt sind oder die Lasten unvollstaendig manuell eingegeben wurden
        If (Galnelio.Standort.Typ.Gelaendekategorie.isGkUnbekannt(g_projekt.GelaendeKategorie) OrElse Galnelio.Standort.Typ.Windlastzone.isWlzUnbekannt(g_projekt.Windlastzone) OrElse Galnelio.Standort.Typ.Schneelastzone.isSlzUnbekannt(g_projekt.Schneelastzone)) Or (g_projekt.LasteingabeManuell AndAlso (g_projekt.SchneelastAmBoden_Manuell = 0 OrElse g_projekt.Windgeschwindigkeit_Manuell = 0)) Then

            ' Reached when the terrain category, wind zone or snow zone is unknown, or when loads
            ' are entered manually with snow load or wind speed at zero; the hint then also needs
            ' a first roof that has a mounting system.
            If (g_projekt IsNot Nothing) AndAlso (ModPVscout.getDach(0) IsNot Nothing) AndAlso (ModPVscout.getDach(0).Gestellsystem IsNot Nothing) Then

                ' The hint is skipped for the inverter version and for Velterex mounting systems.
                If (ModMelvaToLizenz.isWechselrichterVersion() = False) AndAlso Not (TypeOf ModPVscout.getDach(0).Gestellsystem Is WelroNo.BaseGestellsystem.Velterex) Then
                    textHinweis = PrintEngine.getText("")

                    ' Red, or gray for black-and-white output, centred 2.5 below the top of the
                    ' footer line.
                    PrintEngine.doPrintText(textHinweis, m_fontArial6Regular, CType(IIf(ModDruck.AusdruckSW, Drawing.Brushes.Gray, Drawing.Brushes.Red), Drawing.Brush), New Drawing.RectangleF(p_rect.X, CSng(p_rect.Y + p_rect.Height - fusszeileHoehe + addSpaceSize + 2.5), p_rect.Width, fusszeileHoehe), Druck.PrintEngine.Alignment.Center)
                End If
            End If
        End If

        ' The returned rectangle starts at the footer's top edge and is one footer height shorter
        ' than p_rect.
        rect = New Drawing.RectangleF(p_rect.X, p_rect.Y + p_rect.Height - fusszeileHoehe, p_rect.Width, p_rect.Height - fusszeileHoehe)
        Return rect

    End Function

    'Druck ZusammenfassungDruckeFusszeile
    Private Function ZusammenfassungDruckeFusszeile_Obrotor(ByVal p_rect As Drawing.RectangleF, Optional ByVal p_StatikDrucken As Boolean = False) As Drawing.RectangleF

        ' Same rectangle as the helper above, but with a footer height of zero and nothing drawn,
        ' so it starts at p_rect's bottom edge and keeps p_rect's full height.
        Dim fusszeileHoehe As Single

        Dim rect As Drawing.RectangleF

        fusszeileHoehe = 0.0

        rect = New Drawing.RectangleF(p_rect.X, p_rect.Y + p_rect.Height - fusszeileHoehe, p_rect.Width, p_rect.Height - fusszeileHoehe)
        Return rect

    End Function

End Class
End Namespace
