' Prints the ALUGrid section of a roof report through a print engine, in this order: a zone colour
' legend, the pressure coefficient headings with pictograms, a per-zone coefficient table, and a
' table of distances and substitute loads. druckeALUGrid stores the engine and the roof drawing in
' fields and then calls the four private section printers in a fixed order. It feeds each printer
' the Y value returned by the previous one, so the sections stack down the page. The section
' printers read only those fields, so they work only after druckeALUGrid has set them. Zone
' results come from AuflastBerechnungKonverter.getErgebnisAlugrid for the drawing and the project
' location, and getCodeFuerZone looks up colour numbers by zone name.
Imports Galnelio.Druck
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Calnovia.Montagesysteme.Ausgangswerte
Imports Calnovia
Imports Calnovia.Montagesysteme

''' <summary>
''' Stellt die Methoden zum Ausdruck der Zonen einer Anlage zur Verfügung.
''' </summary>
''' <remarks></remarks>
Public Class PrintRangeALUGrid

    Private m_ALUGrid As Boolean
    ' DachZeichnung
    Private m_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung
    ' Druckmaschine
    Private m_PrintEngine As Galnelio.PVscout.PrintEngine

    ''' <summary>
    ''' All section printers draw through this property. druckeALUGrid overwrites the backing field
    ''' with its argument, so a value set here beforehand is replaced when printing starts.
    ''' </summary>
    Public Property PrintEngine As Galnelio.PVscout.PrintEngine
        Get
            Return m_PrintEngine
        End Get
        Set(value As Galnelio.PVscout.PrintEngine)
            m_PrintEngine = value
        End Set
    End Property

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Erstellt die Seiten zum Ausdruck des Ausgangswerte.
    ''' </summary>
    ''' <param name="p_printingArea">Rechteck in dem gedruckt werden soll.</param>
    ''' <param name="p_ddz">Dachzeichnung der Dachfläche.</param>
    ''' <param name="p_PrintEngine">Druckmaschine.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function druckeALUGrid(
           p_printingArea As RectangleF,
           p_ddz As Galnelio.Dachzeichnung.Data.Dachzeichnung,
           p_PrintEngine As Galnelio.PVscout.PrintEngine) As Boolean

        ' RectangleF is a structure, so each section printer works on its own copy. Only the
        ' returned bottom edge is written back into Y, so X, Width and Height stay those of the
        ' printing area for every section.
        Dim l_layoutRect As RectangleF

        ' Both fields must be set before any section printer runs, because those printers read
        ' PrintEngine and m_DDZ rather than parameters.
        m_PrintEngine = p_PrintEngine
        m_DDZ = p_ddz
        ' Das Layout-Rechteck ist der Druckbereich für die aktuell gedruckte Fläche
        l_layoutRect = p_printingArea

        ' Drucke die Legende
        l_layoutRect.Y = druckeLegende(l_layoutRect)

        ' Drucke die Druckbeiwerte
        l_layoutRect.Y = druckeDruckbeiwerte(l_layoutRect)

        ' Drucke die Tabelle der Druckbeiwerte
        l_layoutRect.Y = druckeDruckbeiwerteTabelle(l_layoutRect)

        ' Drucke die Abstände und Ersatzlasten
        l_layoutRect.Y = druckeAbstandUndErsatzlastenTabelle(l_layoutRect)

        ' Returns True whenever no exception is raised, because the section printers report no
        ' other outcome.
        Return True
    End Function

    ''' <summary>
    ''' Druckt die Legende der Zonen mit ihren Farben.
    ''' </summary>
    ''' <param name="p_layoutRect">Rechteck, in das gedruckt werden soll.</param>
    ''' <returns>Unterkante des layoutRect.</returns>
    ''' <remarks></remarks>
    Private Function druckeLegende(p_layoutRect As RectangleF) As Single
        ' Horizontal gap between a legend label and its colour box.
        Dim l_Spaltenabstand As Single = 10
        Dim l_startpunktx As Single = p_layoutRect.X
        Dim legendeMitgroesse As SizeF
        Dim legendeItemBreite As Single
        Dim legendeItemHoehe As Single
        Dim farbfeldBreite As Single
        Dim fontArial As Font
        Dim legenden As Dictionary(Of String, Brush)
        Dim l_aluGrid As Calnovia.Montagesysteme.Ausgangswerte.IErgebnisAluGrid

        ' Messe die Größe eines Legendeneintrags
        legendeMitgroesse = PrintEngine.MeasureString("", Style.Font.Druck.getArial10Regular())
        ' One measured text size sets both the label width and the row height for every legend
        ' row, so all labels share one width whatever their own length.
        legendeItemBreite = legendeMitgroesse.Width
        ' Berechne die Höhe.
        legendeItemHoehe = legendeMitgroesse.Height
        ' Width of each colour box, in the same units as the layout rectangle.
        farbfeldBreite = 10
        fontArial = Style.Font.Druck.getArial10Regular()

        ' Entries are keyed by their label text. Only the first result from getErgebnisAlugrid is
        ' used, and both table printers repeat that call and also take only entry 0.
        legenden = New Dictionary(Of String, Brush)

        ' Hole die Ergebnisse
        l_aluGrid = Calnovia.Montagesysteme.AuflastBerechnungKonverter.getErgebnisAlugrid(m_DDZ, g_projekt.Standort)(0)

        ' Speicher die Zonen mit ihren Farben
        legenden.Add(PrintEngine.getText(""), Calnovia.Montagesysteme.AuflastBerechnungKonverter.getModulfarbe(getCodeFuerZone(l_aluGrid, "") + 1))
        ' getCodeFuerZone yields 0 for an unknown zone, so the +1 maps that case to colour 1. A
        ' zone with FarbNummer 2 is drawn with getModulfarbe(3).
        legenden.Add(PrintEngine.getText(""), Calnovia.Montagesysteme.AuflastBerechnungKonverter.getModulfarbe(getCodeFuerZone(l_aluGrid, "") + 1))
        legenden.Add(PrintEngine.getText(""), Calnovia.Montagesysteme.AuflastBerechnungKonverter.getModulfarbe(getCodeFuerZone(l_aluGrid, "") + 1))
        legenden.Add(PrintEngine.getText(""), Calnovia.Montagesysteme.AuflastBerechnungKonverter.getModulfarbe(getCodeFuerZone(l_aluGrid, "") + 1))

        p_layoutRect.Height = legendeItemHoehe
        p_layoutRect.Width = farbfeldBreite

        ' Each pass draws one row: the label across legendeItemBreite at the start X, then the box
        ' legendeItemBreite + 10 further right, then a return to the start X one row lower. With
        ' start X 50 and a label width of 60, the box lands at X 120.
        For Each legende As KeyValuePair(Of String, Brush) In legenden
            ' Drucke den Text der Legende
            p_layoutRect.Width = legendeItemBreite
            PrintEngine.doPrintText(legende.Key, fontArial, p_layoutRect, PrintEngine.Alignment.center)
            p_layoutRect.X += legendeItemBreite + l_Spaltenabstand
            ' Drucke die Farbe
            p_layoutRect.Width = farbfeldBreite
            PrintEngine.doPrintRectangle(legende.Value, p_layoutRect)
            ' Nächste Zeile
            p_layoutRect.X = l_startpunktx
            p_layoutRect.Y += legendeItemHoehe
        Next

        ' Y already sits below the last row, so Bottom adds one more row height as spacing. With
        ' 12-high rows starting at Y 100, one row leaves Y at 112 and 124 is returned.
        Return p_layoutRect.Bottom
    End Function

    ''' <summary>
    ''' Druckt die Druckbeiwerte der aktiven Windrichtung.
    ''' </summary>
    ''' <param name="p_layoutRect">Rechteck, in das gedruckt werden soll.</param>
    ''' <returns>Unterkante des layoutRect.</returns>
    ''' <remarks></remarks>
    Private Function druckeDruckbeiwerte(ByVal p_layoutRect As RectangleF) As Single
        Dim timesRoman10 As Font = Style.Font.Druck.getArial10Regular()
        Dim timesRoman10Bold As Font = Style.Font.Druck.getArial10Bold()
        Dim l_startpunktx As Single = p_layoutRect.Left
        Dim druckMassgroesse As SizeF
        Dim l_messgroeszeile As Single

        ' Drei Spalten
        p_layoutRect.Width = p_layoutRect.Width / 3

        ' Drucke Überschrift Druckbeiwert
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        ' The measured heading height sets the step down to the column headings.
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        l_messgroeszeile = druckMassgroesse.Height
        p_layoutRect.Y += l_messgroeszeile

        ' Drucke die Spaltenüberschriften
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        ' Columns sit side by side because X is shifted by the one-third width.
        p_layoutRect.X += p_layoutRect.Width
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        p_layoutRect.X += p_layoutRect.Width
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        p_layoutRect.Y += druckMassgroesse.Height

        p_layoutRect.X = l_startpunktx
        ' Pictograms are drawn 24 units high, one in each third of the width.
        p_layoutRect.Height = 24

        ' Drucke die Grafiken
        If TypeOf m_DDZ.Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid OrElse TypeOf m_DDZ.Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
            PrintEngine.doPrintImage(My.Resources.ALUGrid_Nordwind, p_layoutRect)
            p_layoutRect.X += p_layoutRect.Width
            PrintEngine.doPrintImage(My.Resources.ALUGrid_Suedwind, p_layoutRect)
            p_layoutRect.X += p_layoutRect.Width
            PrintEngine.doPrintImage(My.Resources.ALUGrid_AbhebenGleiten, p_layoutRect)
        Else
            PrintEngine.doPrintImage(My.Resources.Wind_AluGrid100, p_layoutRect)
            p_layoutRect.X += p_layoutRect.Width
            PrintEngine.doPrintImage(My.Resources.AbhebenGleiten_AluGrid100, p_layoutRect)
            p_layoutRect.X += p_layoutRect.Width
            PrintEngine.doPrintImage(My.Resources.Abheben_AluGrid100, p_layoutRect)
        End If

        ' Moves below the pictogram row using its 24-unit height.
        p_layoutRect.Y += p_layoutRect.Height

        ' Zwei Spalten
        p_layoutRect.Width = p_layoutRect.Width * 3
        ' Width is first restored to the full width and then halved for two columns. With a
        ' 180-wide area the thirds are 60 and the halves 90.
        p_layoutRect.Width = p_layoutRect.Width / 2
        p_layoutRect.X = l_startpunktx

        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        ' Height now follows the measured text, so the following rows and the returned Bottom use
        ' a text line height instead of the pictogram height.
        p_layoutRect.Height = druckMassgroesse.Height
        p_layoutRect.X += p_layoutRect.Width
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        p_layoutRect.Y += druckMassgroesse.Height

        p_layoutRect.X = l_startpunktx
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        p_layoutRect.X += p_layoutRect.Width
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        ' Twice the line height leaves an empty line before the module area.
        p_layoutRect.Y += druckMassgroesse.Height * 2

        ' Modulfläche
        p_layoutRect.X = l_startpunktx
        ' Restores the full width so the module area line spans both columns.
        p_layoutRect.Width = p_layoutRect.Width * 2
        ' Module area is computed in square metres from length and width given in millimetres. For
        ' example, 1700 mm by 1000 mm gives 1.7 * 1.0 = 1.7.
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(String.Format(PrintEngine.getText(""), ((m_DDZ.PVModul.Laenge_mm / 1000D) * (m_DDZ.PVModul.Breite_mm / 1000D)).ToString("")), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.leftBottom)
        p_layoutRect.Y += druckMassgroesse.Height
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        p_layoutRect.Y += druckMassgroesse.Height

        ' Returns the bottom edge so the caller can start the next section below it.
        Return p_layoutRect.Bottom
    End Function

    ''' <summary>
    ''' Druckt die Druckbeiwerte der aktiven Windrichtung als Tabelle.
    ''' </summary>
    ''' <param name="p_layoutRect">Rechteck, in das gedruckt werden soll.</param>
    ''' <returns>Unterkante des layoutRect.</returns>
    ''' <remarks></remarks>
    Private Function druckeDruckbeiwerteTabelle(ByVal p_layoutRect As RectangleF) As Single
        Dim l_Spaltenabstand As Single = 5.5
        Dim l_startX As Single = p_layoutRect.X
        Dim druckMassgroesse As SizeF = PrintEngine.MeasureString("", Style.Font.Druck.getArial10Regular())
        Dim l_spaltenBreiteText As Single = druckMassgroesse.Width
        Dim l_messgroeszeile As Single = druckMassgroesse.Height
        ' A 14.5-wide value column plus the 5.5 gap gives a pitch of 20 per value column. The zone
        ' label column takes the measured text width.
        Dim l_spaltenBreite As Single = 14.5
        Dim timesRoman10 As Font = Style.Font.Druck.getArial10Regular()
        Dim timesRoman10Bold As Font = Style.Font.Druck.getArial10Bold()
        ' Maps zone names from the result to text keys for PrintEngine.getText. Item throws
        ' KeyNotFoundException for a zone name that is not added here.
        Dim legendKonstellation As New Dictionary(Of String, String)()

        ' Zuordnung der Zonennamen zu den Texten
        legendKonstellation.Add("", "")
        legendKonstellation.Add("", "")
        legendKonstellation.Add("", "")
        legendKonstellation.Add("", "")

        ' Holds one row per zone: the label text maps to eight formatted values, four for lifting
        ' loads followed by four for horizontal thrust, matching the eight column heads.
        Dim zusatzdata As New Dictionary(Of String, List(Of String))()

        ' Hole die Ergebnisse
        For Each lZone As IZone In Calnovia.Montagesysteme.AuflastBerechnungKonverter.getErgebnisAlugrid(m_DDZ, g_projekt.Standort)(0).Zonen
            ' The "#.###" format prints up to three decimals and drops a leading zero, so 0.25
            ' becomes .25 and exactly 0 becomes an empty cell. A second zone whose label text
            ' equals an existing key raises ArgumentException.
            zusatzdata.Add(PrintEngine.getText(legendKonstellation.Item(lZone.ZonenName)), New List(Of String)(New String() {lZone.AbhebendeLasten.Cpi.ToString("#.###"), lZone.AbhebendeLasten.Cps.ToString(""), lZone.AbhebendeLasten.F.ToString(""), lZone.AbhebendeLasten.Req_g.ToString(""), lZone.Horizontalschub.Cpi.ToString("#.###"), lZone.Horizontalschub.Cps.ToString("#.###"), lZone.Horizontalschub.F.ToString(""), lZone.Horizontalschub.Req_g.ToString("")}))
        Next

        p_layoutRect.Height = l_messgroeszeile

        ' Schreibe die Überschriften
        p_layoutRect.X += l_spaltenBreiteText + l_Spaltenabstand
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.center)
        ' The second group heading starts four value columns further on, 4 * 14.5 + 4 * 5.5 = 80
        ' units right of the first.
        p_layoutRect.X += l_spaltenBreite * 4 + l_Spaltenabstand * 4
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.center)

        ' Setzt das Layout-Rechteck auf die Startposition zurück
        p_layoutRect.X = l_startX
        ' Moving back to the right edge of the label column aligns the column heads with the value
        ' cells below.
        p_layoutRect.X += l_spaltenBreiteText + l_Spaltenabstand
        p_layoutRect.Y += l_messgroeszeile
        p_layoutRect.Width = l_spaltenBreite

        ' Spaltenüberschriften für abhebende Lasten und Horizontalschub
        For l_welcheAufLasten As Integer = 1 To 2
            ' The two passes print the same four heads, once per load group, each advancing 20
            ' units, so eight heads sit over the eight values.
            PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.centerMiddle)
            p_layoutRect.X += l_Spaltenabstand + l_spaltenBreite
            PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.centerMiddle)
            p_layoutRect.X += l_Spaltenabstand + l_spaltenBreite
            PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.centerMiddle)
            p_layoutRect.X += l_Spaltenabstand + l_spaltenBreite
            PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.centerMiddle)
            p_layoutRect.X += l_Spaltenabstand + l_spaltenBreite
        Next

        p_layoutRect.X = l_startX
        p_layoutRect.Y += l_messgroeszeile

        ' Daten
        For Each k As KeyValuePair(Of String, List(Of String)) In zusatzdata
            ' The label width is set again in every row because the value loop leaves Width at the
            ' value column width.
            p_layoutRect.Width = l_spaltenBreiteText
            PrintEngine.doPrintText(k.Key, timesRoman10, p_layoutRect, PrintEngine.Alignment.center)
            p_layoutRect.X += l_spaltenBreiteText + l_Spaltenabstand
            p_layoutRect.Width = l_spaltenBreite

            For Each lValue As String In k.Value
                ' Values are right-aligned in their 14.5-wide cells. With start X 50 and label
                ' width 40, the first value sits at 95.5 and the second at 115.5.
                PrintEngine.doPrintText(lValue, timesRoman10, p_layoutRect, PrintEngine.Alignment.right)
                p_layoutRect.X += l_spaltenBreite + l_Spaltenabstand
            Next

            ' Setze Startposition x
            p_layoutRect.X = l_startX
            ' Absatz
            p_layoutRect.Y += l_messgroeszeile
        Next

        ' Returns the bottom edge for the next section.
        Return p_layoutRect.Bottom
    End Function

    ''' <summary>
    ''' Druckt die Abstände und die Ersatzlasten der Zonen als Tabelle.
    ''' </summary>
    ''' <param name="p_layoutRect">Rechteck, in das gedruckt werden soll.</param>
    ''' <returns>Unterkante des layoutRect.</returns>
    ''' <remarks></remarks>
    Private Function druckeAbstandUndErsatzlastenTabelle(ByVal p_layoutRect As RectangleF) As Single
        ' Gap between value columns, and between the distance heading and its value.
        Dim l_Spaltenabstand As Single = 10
        Dim startpunktx As Single = p_layoutRect.X
        ' Messe die Größe
        Dim druckMassgroesse As SizeF = PrintEngine.MeasureString("", Style.Font.Druck.getArial10Regular())
        Dim spaltenbreiteerstezeise As Single = druckMassgroesse.Width
        Dim l_messgroeszeile As Single = druckMassgroesse.Height
        ' Value columns are 17 wide with a 10 gap, a pitch of 27. Unlike the coefficient table, no
        ' gap follows the label column.
        Dim spaltenbreiteMassgroesse As Single = 17
        Dim timesRoman10 As Font = Style.Font.Druck.getArial10Regular()
        Dim timesRoman10Bold As Font = Style.Font.Druck.getArial10Bold()
        Dim legendKonstellation As New Dictionary(Of String, String)()

        ' Zuordnung der Zonennamen zu den Texten
        legendKonstellation.Add("", "")
        legendKonstellation.Add("", "")
        legendKonstellation.Add("", "")
        legendKonstellation.Add("", "")

        ' Enthält alle Zonendaten Alugrid
        Dim zusatzdata As New Dictionary(Of String, List(Of String))()

        ' Hole die Ergebnisse
        For Each ersatzlast As IErsatzlast In Calnovia.Montagesysteme.AuflastBerechnungKonverter.getErgebnisAlugrid(m_DDZ, g_projekt.Standort)(0).Ersatzlasten
            ' Stores qk and qd per zone, using the same label mapping and therefore the same
            ' exceptions for unknown names or duplicate labels.
            zusatzdata.Add(PrintEngine.getText(legendKonstellation.Item(ersatzlast.Zonenname)), New List(Of String)(New String() {ersatzlast.qk.ToString("#.###"), ersatzlast.qd.ToString("#.###")}))
        Next

        ' Zeilen, die fett gedruckt werden
        Dim TextundmessgroesseErsatzlasten As New List(Of String)(New String() {PrintEngine.getText("")})

        p_layoutRect.Height = l_messgroeszeile

        ' Drucke Überschrift Ausgabe für Abstände
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        ' The distance value follows the measured width of the bold heading plus the 10 gap, so it
        ' adapts to the heading's actual length.
        p_layoutRect.X += druckMassgroesse.Width + l_Spaltenabstand
        ' Drucke den vertikalen Abstand
        PrintEngine.doPrintText(String.Format(PrintEngine.getText(""), m_DDZ.Gestellsystem.VertikalAbstand_m(False).ToString("")), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        p_layoutRect.Y += l_messgroeszeile
        p_layoutRect.X = startpunktx

        ' Drucke Überschrift Ersatzlasten
        druckMassgroesse = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(""), timesRoman10Bold, Brushes.Black, p_layoutRect, PrintEngine.Alignment.left)
        p_layoutRect.Y += l_messgroeszeile

        ' Spaltenüberschriften
        p_layoutRect.X += spaltenbreiteerstezeise
        ' Column heads start right after the label column, matching the data cells. With start X
        ' 50 and label width 40, qk sits at 90 and qd at 117.
        p_layoutRect.Width = spaltenbreiteMassgroesse
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.centerMiddle)
        p_layoutRect.X += spaltenbreiteMassgroesse + l_Spaltenabstand
        PrintEngine.doPrintText(PrintEngine.getText(""), timesRoman10, Brushes.Black, p_layoutRect, PrintEngine.Alignment.centerMiddle)

        ' Setze startx zurück
        p_layoutRect.X = startpunktx
        p_layoutRect.Y += l_messgroeszeile

        ' Rows whose label is in TextundmessgroesseErsatzlasten are printed bold, label and values
        ' alike. Every other row uses the regular font.
        Dim font As Font = timesRoman10
        For Each item As KeyValuePair(Of String, List(Of String)) In zusatzdata
            If TextundmessgroesseErsatzlasten.Contains(item.Key) Then
                font = timesRoman10Bold
            Else
                font = timesRoman10
            End If

            p_layoutRect.Width = spaltenbreiteerstezeise
            PrintEngine.doPrintText(item.Key, font, p_layoutRect, PrintEngine.Alignment.center)
            p_layoutRect.X += spaltenbreiteerstezeise
            p_layoutRect.Width = spaltenbreiteMassgroesse

            For Each messgroesse As String In item.Value
                PrintEngine.doPrintText(messgroesse, font, p_layoutRect, PrintEngine.Alignment.right)
                p_layoutRect.X += spaltenbreiteMassgroesse + l_Spaltenabstand
            Next

            ' Setze Startposition x
            p_layoutRect.X = startpunktx
            ' Absatz
            p_layoutRect.Y += l_messgroeszeile
        Next

        ' Returns the bottom edge of the last table row, plus one row height of spacing.
        Return p_layoutRect.Bottom
    End Function

    ''' <summary>
    ''' Liefert die Farbnummer der Zone mit dem angegebenen Namen.
    ''' </summary>
    ''' <param name="ergebnis">Ergebnis der ALUGrid-Berechnung.</param>
    ''' <param name="p_Zonenname">Name der Zone.</param>
    ''' <returns>Farbnummer der Zone, 0 wenn sie nicht gefunden wird.</returns>
    ''' <remarks></remarks>
    Private Shared Function getCodeFuerZone(ergebnis As Object, p_Zonenname As Object) As Integer
        ' Both arguments are typed Object, but ergebnis must be an IErgebnisAluGrid and
        ' p_Zonenname a String, or the casts throw. Names are compared case-insensitively through
        ' ToLower, and the first matching substitute load supplies its FarbNummer. If none
        ' matches, the result stays 0.
        Dim l_code As Integer = 0

        For Each ersatzlast As IErsatzlast In CType(ergebnis, IErgebnisAluGrid).Ersatzlasten
            If String.Equals(ersatzlast.Zonenname.ToLower(), DirectCast(p_Zonenname, String).ToLower()) Then
                l_code = ersatzlast.FarbNummer
                Exit For
            End If
        Next

        Return l_code
    End Function
End Class
