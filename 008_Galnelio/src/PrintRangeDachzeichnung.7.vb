' Prints two parts of a roof drawing: a cover-sheet table that lists each inverter with its
' numbered strings, and coloured shadow areas on the roof drawing. The table printer first calls
' the dimensions routine to get row height, string column width, row count, columns per sheet and
' the widths of the number and name columns. It then draws rows starting at
' m_aktuelleZeilenNummer. When a row does not fit, it stores that row there and returns False, so
' the next call starts from it. The shadow printer builds one region per shadow from
' quadrilaterals, removes the shading object's outline, clips the region to the roof polygon and
' fills it through PrintEngine.
Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Namespace Galnelio.PVscout

''' <summary>
''' Constains the partial of PrintRangeDachzeichnung.
''' </summary>
''' <remarks></remarks>
Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

#Region "Deklarationen"

#End Region 'Deklarationen

#Region "Methoden"
    ''' <summary></summary>
    ''' <param name="printingArea">printing area on the sheet in pixels</param>
    ''' <param name="DDZ"></param>
    ''' <returns>True kann ausgedruckt werden, False ist nich genug Platz auf dem Bogen</returns>
    ''' <remarks>Oktober 2013, Dez 2017, Aug 2022</remarks>
    Private Function drucke_StrangverschaltungDeckblatt(p_printingArea As RectangleF, p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Boolean
        Dim f_anzahlSpaltenProSeite As Integer
        Dim f_anzahlZeilenInTabelle As Integer
        Dim f_hoeheBisher As Single
        Dim f_breiteSpalteInTabelle_px As Single
        Dim f_breiteSpalteWRname_px As Single
        Dim f_breiteSpalteWRnummer_px As Single
        Dim f_fontUeberschrift As Font
        Dim f_font As Font
        Dim f_hoeheZeileInTabelle_px As Single
        Dim x_matrix As Galnelio.Strangverschaltung.StrangverschaltungsMatrix
        Dim f_pen As Pen
        Dim f_rechteck As RectangleF
        Dim f_seiteVoll As Boolean
        Dim f_strangNummer As Integer
        Dim f_ueberschrift_text As String
        Dim f_zeilenNummer As Integer
        Dim f_letzteStrangNummer As Integer
        Dim f_startSpaltenNummer As Integer
        Dim f_anzahlZeilenProWR As Integer
        Dim f_rechteckZelle As RectangleF

        f_hoeheBisher = 0
        ' A thin black pen and two fonts are shared by all cells and are disposed together before
        ' the function returns.
        f_pen = New Pen(Color.Black, 0.1F)
        f_font = New Font(Style.Font.Allgemein.getDefaultFontFamily, 8.0F, FontStyle.Regular)
        f_fontUeberschrift = New Font(Style.Font.Allgemein.getDefaultFontFamily, 13.0F, FontStyle.Bold)

        'Überschrift eintragen
        f_ueberschrift_text = String.Format(PrintEngine.getText("TITEL_STRANGVERSCHALTUNG"), PrintEngine.ProjectPVscout.Projektdaten.Projektname, Me.Titel)
        ' The title rectangle is as high as the measured title text. f_hoeheBisher adds up the
        ' height used so far, so the rule line and header row sit right below the title.
        f_rechteck = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width, PrintEngine.measureString(f_ueberschrift_text, f_fontUeberschrift).Height)
        PrintEngine.doPrintText(f_ueberschrift_text, f_fontUeberschrift, Brushes.Black, f_rechteck, Galnelio.Druck.PrintEngine.Alignment.LEFT)
        f_hoeheBisher += f_rechteck.Height

        f_rechteck = New RectangleF(p_printingArea.Left, p_printingArea.Top + f_hoeheBisher, p_printingArea.Width, 5.0F)
        ' The rule under the title is drawn along the top edge of a 5-unit-high rectangle.
        PrintEngine.doPrintLine(f_pen, f_rechteck.X, f_rechteck.Top, f_rechteck.Right, f_rechteck.Top)

        x_matrix = p_DDZ.getStrangverschaltungMatrix()

        ' Fills all six size values. The name width starts from this function's unassigned local,
        ' which is 0.
        calcAbmessungenStrangverschaltungDeckblatt(p_printingArea, f_font, x_matrix,
                                                   f_hoeheZeileInTabelle_px,
                                                   f_breiteSpalteInTabelle_px,
                                                   f_anzahlZeilenInTabelle,
                                                   f_anzahlSpaltenProSeite,
                                                   f_breiteSpalteWRnummer_px,
                                                   f_breiteSpalteWRname_px)
        f_seiteVoll = False
        f_strangNummer = 0

        'Kopfzeile der Tabelle
        f_rechteck = New RectangleF(p_printingArea.Left, p_printingArea.Top + f_hoeheBisher, f_breiteSpalteWRnummer_px + f_breiteSpalteWRname_px, f_hoeheZeileInTabelle_px)
        ' The first header cell spans the number and name columns together.
        PrintEngine.doPrintRectangle(f_pen, f_rechteck)
        PrintEngine.doPrintText(PrintEngine.getText(1916), f_font, Brushes.Black, f_rechteck, Galnelio.Druck.PrintEngine.Alignment.CENTER)

        ' The second header cell takes the rest of the sheet width, to the right of the name
        ' column.
        f_rechteck = New RectangleF(p_printingArea.Left + (f_breiteSpalteWRnummer_px + f_breiteSpalteWRname_px), p_printingArea.Top + f_hoeheBisher, _
                                    p_printingArea.Width - (f_breiteSpalteWRnummer_px + f_breiteSpalteWRname_px), f_hoeheZeileInTabelle_px)
        PrintEngine.doPrintRectangle(f_pen, f_rechteck)
        PrintEngine.doPrintText(PrintEngine.getText(2010), f_font, Brushes.Black, f_rechteck, Galnelio.Druck.PrintEngine.Alignment.CENTER)

        ' The area is cut from the top by the title plus the header row, so every later Y position
        ' counts from the first free body line.
        p_printingArea = PrintEngine.verkleinereBereich(p_printingArea, 0.0F, f_hoeheBisher + f_rechteck.Height)

        f_zeilenNummer = 0
        ' Starts at the row where the previous call stopped. To begin with the first inverter,
        ' m_aktuelleZeilenNummer has to hold 0.
        For f_zeilenNummer = m_aktuelleZeilenNummer To f_anzahlZeilenInTabelle - 1
            ' f_letzteStrangNummer is the zero-based index of this inverter's last string. The
            ' inner loop runs from 0 up to and including it.
            f_letzteStrangNummer = x_matrix.getStrangnummerAnzahlProWechselrichter(f_zeilenNummer, x_matrix.getZeile(f_zeilenNummer))

            ' The row rectangle spans the number, name and all string columns and is one row high.
            ' It is placed by its offset from the first row printed on this sheet.
            f_rechteck = New RectangleF(p_printingArea.Left, p_printingArea.Top + (f_zeilenNummer - m_aktuelleZeilenNummer) * f_hoeheZeileInTabelle_px, _
                                        f_breiteSpalteWRnummer_px + f_breiteSpalteWRname_px + f_anzahlSpaltenProSeite * f_breiteSpalteInTabelle_px, f_hoeheZeileInTabelle_px)

            'nicht genug Platz auf dem Bogen, auf der nächsten Seite weitermachen
            If f_rechteck.Bottom > p_printingArea.Bottom Then
                ' Leaving the loop keeps f_zeilenNummer at the row that did not fit, and that
                ' value is saved below for the next sheet.
                f_seiteVoll = True
                Exit For
            End If

            If f_zeilenNummer - m_aktuelleZeilenNummer >= 0 Then
                'Wechselrichternummer und Wechselrichtername eintragen
                PrintEngine.doPrintText("" & (f_zeilenNummer + 1).ToString() & ".", _
                                        f_font, Brushes.Black, New RectangleF(f_rechteck.Left, f_rechteck.Top, f_breiteSpalteWRnummer_px, f_rechteck.Height), Galnelio.Druck.PrintEngine.Alignment.RIGHT_VCENTER)
                PrintEngine.doPrintText(x_matrix.getZeile(f_zeilenNummer).Wechselrichter.ToString(), _
                                        f_font, Brushes.Black, New RectangleF(f_rechteck.Left + f_breiteSpalteWRnummer_px, f_rechteck.Top, f_breiteSpalteWRname_px, f_rechteck.Height), Galnelio.Druck.PrintEngine.Alignment.LEFT_VCENTER)

                ' For example, last string index 7 with 5 columns per sheet gives Ceiling(8/5) = 2
                ' lines, so the frame around number and name is two rows high.
                f_anzahlZeilenProWR = CInt(Math.Ceiling((f_letzteStrangNummer + 1) / f_anzahlSpaltenProSeite))
                PrintEngine.doPrintRectangle(f_pen, New RectangleF(f_rechteck.Left, f_rechteck.Top, _
                                                                   f_breiteSpalteWRnummer_px + f_breiteSpalteWRname_px, f_anzahlZeilenProWR * f_hoeheZeileInTabelle_px))

                f_startSpaltenNummer = 0

                'Strangnummer eintragen - für jeden Strang der laut Strangverschaltungsmatrix zu einem Wechselrichter dazugehört
                For f_strangNummer = 0 To f_letzteStrangNummer
                    ' At each multiple of the column count the strings wrap to a new line. The
                    ' area shrinks by one row, so this inverter's later lines and all following
                    ' inverters move down.
                    If f_strangNummer Mod f_anzahlSpaltenProSeite = 0 Then
                        If f_strangNummer <> 0 Then
                            'neue Zeile beginnen
                            p_printingArea = PrintEngine.verkleinereBereich(p_printingArea, 0.0F, f_hoeheZeileInTabelle_px)
                        End If
                        ' "/" is floating-point division here. Because f_strangNummer is a
                        ' multiple of the column count at this point, the result equals
                        ' f_strangNummer: string 5 with 5 columns gives 5, so strings 5 to 7 land
                        ' in columns 0 to 2.
                        f_startSpaltenNummer = CInt(f_anzahlSpaltenProSeite * (f_strangNummer / f_anzahlSpaltenProSeite))
                    End If

                    ' The cell's Y uses the same row offset as the inverter line. The shrunken
                    ' area supplies the extra height of wrapped lines.
                    f_rechteckZelle = New RectangleF(p_printingArea.Left + f_breiteSpalteWRnummer_px + f_breiteSpalteWRname_px + (f_strangNummer - f_startSpaltenNummer) * f_breiteSpalteInTabelle_px, _
                                                     p_printingArea.Top + (f_zeilenNummer - m_aktuelleZeilenNummer) * f_hoeheZeileInTabelle_px, _
                                                     f_breiteSpalteInTabelle_px, f_hoeheZeileInTabelle_px)

                    ' Black-and-white output fills cells white. Otherwise each string gets its
                    ' colour from the matrix by row, inverter and string index.
                    If m_schwarzweiss Then
                        Using f_brush As New SolidBrush(Color.White)
                            PrintEngine.doPrintRectangle(f_brush, f_pen, f_rechteckZelle)
                        End Using
                    Else
                        Using f_brush As New SolidBrush(x_matrix.getStrangFarbe(f_zeilenNummer, x_matrix.getZeile(f_zeilenNummer).Wechselrichter, f_strangNummer))
                            PrintEngine.doPrintRectangle(f_brush, f_pen, f_rechteckZelle)
                        End Using
                    End If

                    ' Strings are shown one-based. The border is drawn again after the fill and
                    ' the text.
                    PrintEngine.doPrintText((f_strangNummer + 1).ToString(), f_font, Brushes.Black, f_rechteckZelle, Galnelio.Druck.PrintEngine.Alignment.CENTER)
                    PrintEngine.doPrintRectangle(f_pen, f_rechteckZelle)
                Next
            End If
        Next

        f_pen.Dispose()
        f_font.Dispose()
        f_fontUeberschrift.Dispose()

        ' On a full sheet the row index is saved so the next call resumes at the row that did not
        ' fit. When all rows fit, it is left unchanged.
        If f_seiteVoll Then
            m_aktuelleZeilenNummer = f_zeilenNummer
            Return False
        End If

        ' True means every remaining row fitted on this sheet.
        Return True
    End Function

    ''' <summary>Ermittelt die Abmessungen für die Tabelle der Strangverschaltung. Es müssen alle Parameter befüllt sein.</summary>
    ''' <param name="p_Font"></param>
    ''' <param name="p_matrix"></param>
    ''' <param name="r_breiteSpalteInTabelle_mm"></param>
    ''' <param name="r_hoeheZeileInTabelle_mm"></param>
    ''' <param name="r_anzahlZeilenInTabelle"></param>
    ''' <param name="r_anzahlSpaltenProSeiteOhneSpalteWechselrichternamen"></param>
    ''' <param name="r_breiteSpalteWRnummer_mm"></param>
    ''' <param name="r_breiteSpalteWRname_mm"></param>
    ''' <param name="printingArea">Der Bereich, in den die Tabelle gepasst werden muss.</param>
    ''' <remarks>
    ''' <para>Februar 2011, Dez 2017, Aug 2022</para>
    ''' </remarks>
    Private Sub calcAbmessungenStrangverschaltungDeckblatt(p_printingArea As RectangleF, p_Font As Font,
                                                           p_matrix As Galnelio.Strangverschaltung.StrangverschaltungsMatrix,
                                                           ByRef r_hoeheZeileInTabelle_mm As Single,
                                                           ByRef r_breiteSpalteInTabelle_mm As Single,
                                                           ByRef r_anzahlZeilenInTabelle As Integer,
                                                           ByRef r_anzahlSpaltenProSeiteOhneSpalteWechselrichternamen As Integer,
                                                           ByRef r_breiteSpalteWRnummer_mm As Single,
                                                           ByRef r_breiteSpalteWRname_mm As Single)
        Dim maxbreite_mm As Single
        Dim size As SizeF
        Dim x As Integer
        Dim last_x As Integer

        'Breite und Höhe berechnen
        size = PrintEngine.measureString("H", p_Font)
        ' The row height is the height of "H", rounded up to whole units.
        r_hoeheZeileInTabelle_mm = CSng(Math.Ceiling(size.Height))

        ' Every string column has the fixed width of ten "X" characters, rounded up.
        r_breiteSpalteInTabelle_mm = CSng(Math.Ceiling(PrintEngine.measureString("XXXXXXXXXX", p_Font).Width))   'anfangsbreite einer Spalte

        ' The highest inverter number counts from 0, so there is one row more than that number.
        r_anzahlZeilenInTabelle = p_matrix.getAnzahlZeilen() + 1

        ' The number column is as wide as the highest label, for example "12." for 12 rows, which
        ' is the widest number printed.
        r_breiteSpalteWRnummer_mm = PrintEngine.measureString("" & r_anzahlZeilenInTabelle.ToString & ".", p_Font).Width

        'Breite der Spalte WR-Namen ermitteln
        last_x = r_anzahlZeilenInTabelle - 1
        ' Finds the widest inverter name over all rows. The running maximum starts from the value
        ' the caller passed in.
        For x = 0 To last_x

            size = PrintEngine.measureString(p_matrix.getZeile(x).Wechselrichter.ToString(), p_Font)

            maxbreite_mm = size.Width
            If maxbreite_mm > r_breiteSpalteWRname_mm Then
                r_breiteSpalteWRname_mm = maxbreite_mm
            End If
        Next

        ' The column count is whatever fits after the number and name columns, rounded down.
        ' Example: width 510, number 15, name 85 and column 40 give Floor(410/40) = 10, and the
        ' name column then gets 510 - 15 - 400 = 95. The caller divides by this count and takes
        ' Mod of it, so it has to come out at least 1.
        r_anzahlSpaltenProSeiteOhneSpalteWechselrichternamen = CInt(Math.Floor((p_printingArea.Width - (r_breiteSpalteWRnummer_mm + r_breiteSpalteWRname_mm)) / r_breiteSpalteInTabelle_mm))

        'die restliche Breite bekommt die Spalte WR-Namen
        r_breiteSpalteWRname_mm = p_printingArea.Width - r_breiteSpalteWRnummer_mm - r_anzahlSpaltenProSeiteOhneSpalteWechselrichternamen * r_breiteSpalteInTabelle_mm

    End Sub

    ''' <summary>
    ''' Zeichnet die Schatten auf die Dachzeichnungsebene. Um Dach, Plan oder bei Plänchen evtl auch auf die
    ''' Gebäudegrund-Ebene (Dokument/Bauwerk/Gebäude). Alle Zeichnungseinheiten beziehen sich auf "Hintergrund"=Übersicht.
    ''' </summary>
    ''' <param name="p_startPT">Startpunkt auf der Druckebene, in Druckeinheiten.</param>
    ''' <param name="p_arrDachpunkte"></param>
    ''' <param name="p_arrSchatten"></param>
    ''' <param name="p_faktor"></param>
    ''' <remarks>Aug. 2011</remarks>
    Private Sub drucke_Dachzeichnung_Schatten(p_startPT As PointF, p_arrDachpunkte As PointF(), p_arrSchatten As List(Of Galnelio.Dachzeichnung.Data.Shadow), p_faktor As Single)
        Dim i As Integer
        ' Nothing or an empty list prints nothing.
        If p_arrSchatten Is Nothing Then Exit Sub
        If p_arrSchatten.Count <= 0 Then Exit Sub
        Dim last As Integer
        ' The colour scale range comes from the solar heights of the first and last entries. If
        ' they are equal, 0 to 90 is used instead so the scale still has a width.
        Dim min As Double = p_arrSchatten(0).SolarHeight
        Dim max As Double = p_arrSchatten(p_arrSchatten.Count - 1).SolarHeight
        If min = max Then
            min = 0
            max = 90
        End If
        Dim p As GraphicsPath  'Path auf Pixelbasis
        Dim p_er As Region
        Dim p_tmp As GraphicsPath
        Dim re As Region
        For Each pS In p_arrSchatten
            ' Shadows that Shadow.isEmpty reports as empty for the print Graphics are skipped, as
            ' are entries without shadow points.
            If Galnelio.Dachzeichnung.Data.Shadow.isEmpty(pS, PrintEngine.Graphics) Then
                Continue For
            End If
            If pS Is Nothing Then Continue For
            If pS.ShadowPoints_m Is Nothing Then Continue For
            ' re starts as an empty placeholder so it can be disposed before each reassignment
            ' inside the loop.
            re = New Region

            'Schatten schwarz eintragen aus einem Polygon
            p_er = New Region
            p = New GraphicsPath
            ' The first four shadow points form the first quadrilateral. ShadowPoints_m holds four
            ' points for each corner of the shading object.
            p.AddPolygon(New PointF() {pS.ShadowPoints_m.Item(0), pS.ShadowPoints_m.Item(1), pS.ShadowPoints_m.Item(2), pS.ShadowPoints_m.Item(3)})
            ' Converts the path from drawing units to print units using the start point and scale
            ' factor.
            drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, p)
            p_er.Dispose()
            p_er = New Region(p)
            p.Dispose()
            last = pS.ShadyObjectPoints3DAnticlockwise_m.Count - 1
            ' Quadrilateral i uses points 4i to 4i+3 and is joined into the shadow region. An
            ' object with 4 corners needs 16 shadow points, giving quadrilaterals 0 to 3.
            For i = 1 To last
                p_tmp = New GraphicsPath()
                p_tmp.AddPolygon(New PointF() {pS.ShadowPoints_m.Item(i * 4 + 0),
                                               pS.ShadowPoints_m.Item(i * 4 + 1),
                                               pS.ShadowPoints_m.Item(i * 4 + 2),
                                               pS.ShadowPoints_m.Item(i * 4 + 3)})
                drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, p_tmp)
                re.Dispose()
                re = New Region(p_tmp)
                p_tmp.Dispose()
                p_er.Union(re)
            Next
            re.Dispose()
            re = New Region

            'noch die begrenzungslinien hinzufügen, da PrintRegion ansonsten über das Dachpolygon hinausschatten kann
            p_tmp = New GraphicsPath()
            ' The shading object's own outline is cut out, so the object itself is not painted as
            ' shadow.
            p_tmp.AddPolygon(Galnelio.Verschattung.Point3D.Point3DtoPointFxy(pS.ShadyObjectPoints3DAnticlockwise_m).ToArray)
            drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, p_tmp)
            Using f_ausschnitt As New Region(p_tmp)
                p_er.Exclude(f_ausschnitt)
            End Using
            p_tmp.Dispose()

            ' Intersecting with the roof polygon keeps the filled area inside the roof.
            p = New GraphicsPath()
            p.AddPolygon(p_arrDachpunkte)
            drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, p)
            p_er.Intersect(p)
            p.Dispose()

            ' The fill colour is taken from the colour scale at this shadow's solar height,
            ' between min and max.
            Using f_brush As New SolidBrush(Galnelio.Verschattung.Farbskala.getColor(pS.SolarHeight, _
                                                                                                   min, max))
                PrintEngine.doPrintRegion(f_brush,
                                      p_er)
            End Using
            ' Both regions are disposed on every pass, since new ones are created for each shadow.
            p_er.Dispose()
            re.Dispose()
        Next
    End Sub
#End Region

End Class
End Namespace
