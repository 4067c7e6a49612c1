' Prints the legend and note blocks of a roof drawing printout, one block per function, in a page
' area the caller passes in. Each function prints its rows top to bottom through the inherited
' print helpers and moves the area's Y down as it goes. It returns the moved rectangle so the
' caller can place the next block below it. Every function disposes the text brush it creates. The
' member hatch brushes are used but not disposed here.
Imports Galnelio
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung

    Inherits Galnelio.Druck.PrintRangeDachzeichnung


#Region "Variable"


#End Region



#Region "Methoden"

    ''' <summary>
    ''' Druckt die Legende für die Stranggruppen
    ''' </summary>
    Private Function druckeLegendeStrangverschaltung(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF

        Dim height As SizeF
        Dim temp As Color
        Dim hb As System.Drawing.Drawing2D.HatchBrush
        Dim hbHorizontal As System.Drawing.Drawing2D.HatchBrush
        Dim textoffset As Single
        Dim y_offset As Single

        Dim farben As Global.PVscout.Dachzeichnung.Farbeinstellungen = ModPVscout.g_FarbeinstellungenDachzeichnung
        Dim hoehe As Single = p_printingArea.Height
        ' The width of the translated heading text in the heading font becomes the left indent for
        ' this legend's content.
        textoffset = GetBreiteEingabeinfobereich(PrintEngine, True, p_printingArea, TranslateText(PrintEngine, 35926), GetUeberschriftFont())
        ' The area is narrowed by that indent before any row is printed, so the label text and the
        ' swatches share one column.
        p_printingArea = PrintBereich(PrintEngine, p_printingArea, 0.0F, textoffset)
        ' The area moves up 4 units and grows 1 unit wider before the first row, so every later
        ' position depends on this adjustment.
        p_printingArea.Y -= 4
        p_printingArea.Width += 1

        y_offset = 0.0
        temp = GetRandFarbe()
        temp = GetStrangFarbe()
        ' Pinsel erzeugen
        hb = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.Vertical, temp, Color.White)
        hbHorizontal = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.Horizontal, temp, Color.White)
        Dim schriftBrush As New SolidBrush(GetSchriftFarbe)

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 35992), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        ' The swatch sits 10 units in from the right edge and is 5 units wide. It starts half a
        ' unit less than one text height down and is three times that tall. For a text height of
        ' 12, it starts at Y+11.5 and is 34.5 tall.
        PrintHatchRectangle(PrintEngine, hb, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5) * 3)
        ' The area moves down three text heights, which is 36 for a height of 12. That lets the
        ' tall vertical swatch end before the next row.
        p_printingArea.Y += y_offset * 3

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36086), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        PrintHatchRectangle(PrintEngine, hbHorizontal, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5) * 3)
        ' After the last row the area moves down only 0.95 of a text height. The returned Y is the
        ' next free line, even though this row's three-line swatch reaches lower.
        p_printingArea.Y += y_offset * 0.95

        ' Both hatch brushes are built here from the strand colour, so this function disposes them
        ' along with the text brush.
        schriftBrush.Dispose()
        hb.Dispose()
        hbHorizontal.Dispose()

        Return p_printingArea
    End Function

    ''' <summary>
    ''' Druckt die Legende für den Modultyp.
    ''' </summary>
    Private Function druckeLegendeGarleren(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF

        Dim y_offset As Single
        Dim height As SizeF
        Dim textoffset As Single

        Dim farben As Global.PVscout.Dachzeichnung.Farbeinstellungen = ModPVscout.g_FarbeinstellungenDachzeichnung
        Dim hoehe As Single = p_printingArea.Height
        textoffset = GetBreiteEingabeinfobereich(PrintEngine, True, p_printingArea, TranslateText(PrintEngine, 35926), GetUeberschriftFont())
        p_printingArea = PrintBereich(PrintEngine, p_printingArea, 0.0F, textoffset)
        p_printingArea.Y -= 4
        p_printingArea.Width += 1

        y_offset = 0.0

        Dim schriftBrush As New SolidBrush(GetSchriftFarbe)
        ' This row has no swatch, so it works as a group heading.
        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36176), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        ' Rows step down by 0.95 of their own text height, so neighbouring lines overlap slightly.
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36192), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        ' In this legend each swatch is a single line tall: 5 units wide, 10 units in from the
        ' right edge, and text height minus 0.5 high.
        PrintHatchRectangle(PrintEngine, m_brushBuegelObenFarbe, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36226), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        PrintHatchRectangle(PrintEngine, m_brushBuegelGlasFarbe, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36260), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        PrintHatchRectangle(PrintEngine, m_brushBuegelProfilFarbe, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        p_printingArea.Y += y_offset * 0.95
        ' The second step of 0.95 text heights leaves a blank line before the next group heading.
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36298), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        p_printingArea.Y += y_offset * 0.95

        ' Two translated texts are joined with the number 36360 to build this row's label.
        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36346) & 36360 & TranslateText(PrintEngine, 36366), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        PrintHatchRectangle(PrintEngine, m_brushFirstBlechLiRe, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36382), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        PrintHatchRectangle(PrintEngine, m_brushFirstBlechMitte, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        p_printingArea.Y += y_offset * 0.95
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36396), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36346) & 36360 & TranslateText(PrintEngine, 36366), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        PrintHatchRectangle(PrintEngine, m_brushSeitenBlechLiRe, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36446) & 36360 & TranslateText(PrintEngine, 36470), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        PrintHatchRectangle(PrintEngine, m_brushSeitenBlechObenLiRe, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        p_printingArea.Y += y_offset * 0.95
        p_printingArea.Y += y_offset * 0.95

        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36496), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        y_offset = height.Height
        ' The last row does not advance Y. The returned rectangle's Y is still the top of this
        ' row, so the caller has to allow for its height.
        PrintHatchRectangle(PrintEngine, m_brushTraufschuerze, GetPageColor(), p_printingArea.X + p_printingArea.Width - 10, p_printingArea.Y + (y_offset - 0.5), 5.0, (y_offset - 0.5))
        ' The member brushes used for the swatches stay undisposed. Only the text brush created
        ' here is released.
        schriftBrush.Dispose()

        Return p_printingArea

    End Function


    ''' <summary>
    ''' Druckt die Gewährleistungshinweise
    ''' </summary>
    Private Function druckeGewaehrleistungGarleren(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF

        Dim height As SizeF
        Dim zeilenhoehe As Single
        Dim Laenge As Single
        Dim Felder As Integer
        Dim schriftBrush As New SolidBrush(GetSchriftFarbe)

        Laenge = 0.0
        ' The line height is taken from this text measured at a width of 100, and every vertical
        ' step below uses it.
        height = MeasureText(PrintEngine, 36578, GetDefaultFont, 100.0F)
        zeilenhoehe = height.Height

        ' The extra note prints only when the rack system is the Garleren type and its system
        ' length, from Utilities.GetSystemLaenge, is at least 2.4.
        If TypeOf p_DDZ.GestellSystem Is Global.PVscout.Gestellsystem.Welvotia.Garleren Then
            If Utilities.GetSystemLaenge(CType(p_DDZ.GestellSystem, Global.PVscout.Gestellsystem.Welvotia.Garleren).Laenge) >= 2.4 Then
                height = PrintText(PrintEngine, TranslateText(PrintEngine, 36590), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
                Laenge = height.Height
                ' The printed height of the note becomes whole lines by rounding up. A height of
                ' 40 with a line height of 12 gives 4 lines.
                Felder = CInt(Math.Ceiling(Laenge / zeilenhoehe))
                ' Notes of five lines or fewer get one extra line of spacing. In the example, 4
                ' lines become 5 and Y moves down 60.
                If Felder <= 5 Then
                    Felder += 1
                End If
                p_printingArea.Y += zeilenhoehe * Felder
            End If
        End If

        ' One blank line always comes before the second note, whether or not the first note
        ' printed.
        p_printingArea.Y += zeilenhoehe
        height = PrintText(PrintEngine, TranslateText(PrintEngine, 36672), GetDefaultFont, schriftBrush, p_printingArea, Galnelio.Druck.PrintEngine.Alignment.MiddleLeft)
        Laenge = height.Height
        schriftBrush.Dispose()

        ' The returned Y is the top of the second note, not the point below it, so the caller must
        ' leave room for that text.
        Return p_printingArea

    End Function

#End Region

End Class
End Namespace
