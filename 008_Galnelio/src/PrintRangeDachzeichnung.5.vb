' Prints parts of a roof drawing page: a PV module image with a thick line on its high edge, the
' module's effective angle, three kinds of legend panel and a framed free-text block. Each legend
' method cuts a box from the right quarter of the printing area. It passes sub-boxes to drawing
' helpers and keeps the rectangle each helper returns. Later boxes are placed from those returned
' rectangles. All output goes through PrintEngine, and module images are converted to greyscale
' when greyscale printing is active.
Option Explicit On
Option Strict On
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

#Region "Druck-Methoden"


#Region "private Methoden"

    ''' <summary>
    ''' Draws on a clone, so the caller's bitmap is left unchanged. Only the first edge test that
    ''' matches gets a line. If none matches, the clone is returned without a line.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function get_Modulbild_mit_Strich_fuer_hohe_Kante(ByVal pvm As Galnelio.Dachzeichnung.Data.PVModul, ByVal modulbild As Bitmap, ByVal p_ddz As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Bitmap
        Dim ausrichtung As Double

        Dim grf As Graphics
        Dim stift As Pen
        Dim GemoddeltesModulbild As Bitmap

        Dim breiteUnten As Single
        Dim yUnten As Single
        Dim breiteRechts As Single
        Dim xRechts As Single
        Dim breiteOben As Single
        Dim yOben As Single
        Dim breiteLinks As Single
        Dim xLinks As Single

        GemoddeltesModulbild = CType(modulbild.Clone(), Bitmap)
        ausrichtung = getAusrichtung(pvm, p_ddz)
        grf = Graphics.FromImage(GemoddeltesModulbild)

        ' The stroke width is 5% of the image dimension across the edge: the height for top and
        ' bottom edges, the width for left and right edges.
        Dim strichbreite As Single = 0.05F

        stift = New Pen(g_FarbeinstellungenDachzeichnung.EinheitenStiftfarbe)

        If istHoheKanteUnten(ausrichtung) Then
            breiteUnten = GemoddeltesModulbild.Height * strichbreite
            ' The line is centred half a stroke inside the edge, so the whole stroke lies within
            ' the bitmap. For a height of 200, the width is 10 and y is 195.
            yUnten = GemoddeltesModulbild.Height - breiteUnten / 2
            stift.Width = breiteUnten
            grf.DrawLine(stift, 0, yUnten, GemoddeltesModulbild.Width, yUnten)
        ElseIf istHoheKanteRechts(ausrichtung) Then
            breiteRechts = GemoddeltesModulbild.Width * strichbreite
            xRechts = GemoddeltesModulbild.Width - breiteRechts / 2
            stift.Width = breiteRechts
            grf.DrawLine(stift, xRechts, 0, xRechts, GemoddeltesModulbild.Height)
        ElseIf istHoheKanteOben(ausrichtung) Then
            breiteOben = GemoddeltesModulbild.Height * strichbreite
            yOben = 0 + breiteOben / 2
            stift.Width = breiteOben
            grf.DrawLine(stift, 0, yOben, GemoddeltesModulbild.Width, yOben)
        ElseIf istHoheKanteLinks(ausrichtung) Then
            breiteLinks = GemoddeltesModulbild.Width * strichbreite
            xLinks = 0 + breiteLinks / 2
            stift.Width = breiteLinks
            grf.DrawLine(stift, xLinks, 0, xLinks, GemoddeltesModulbild.Height)
        End If

        ' Pen and Graphics are released before either return, so the greyscale path leaves neither
        ' open.
        stift.Dispose()
        grf.Dispose()

        If istGraustufendruck() Then
            ' In greyscale mode the converted image from PrintEngine is returned instead of the
            ' drawn clone.
            Return CType(PrintEngine.getSchwarzWeisBild(GemoddeltesModulbild), Bitmap)
        End If

        Return GemoddeltesModulbild
    End Function

    ''' <summary>
    ''' Adds the module angle to the drawing angle. For double-sided drawings the drawing angle is
    ''' ignored and 180 is added instead. With a module angle of 30 and a drawing angle of 100 the
    ''' result is 130; if double-sided, it is 210. The result is then passed through
    ''' normalisiereWinkel.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function getAusrichtung(ByVal pvm As Galnelio.Dachzeichnung.Data.PVModul, ByVal p_ddz As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Double
        Dim ausrichtung As Double

        ausrichtung = pvm.Ausrichtung_Grad + p_ddz.Ausrichtung_grad
        If p_ddz.isDoppelseitig Then
            ausrichtung = pvm.Ausrichtung_Grad + 180
        End If

        ausrichtung = normalisiereWinkel(ausrichtung)

        Return ausrichtung
    End Function

    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub doPrintLegende(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_isabheben As Boolean)
        Dim himmelsrichtungsBox As RectangleF
        Dim textBox As RectangleF
        Dim legendeBox As RectangleF
        Dim maßBox As RectangleF

        ' The legend occupies the right quarter, inset by 10 on the left and 5 at the top. For a
        ' width of 800 and a right edge of 800, the box starts at 610 and is 190 wide.
        maßBox = New RectangleF(p_printingArea.Right - p_printingArea.Width / 4 + 10, p_printingArea.Top + 5, p_printingArea.Width / 4 - 10, p_printingArea.Height - 20)
        legendeBox = New RectangleF(maßBox.Left, maßBox.Top, maßBox.Width, CSng(maßBox.Width * 0.6))

        ' The compass is a square 0.6 of the box width, drawn at 0.2 from the left, which leaves
        ' 0.2 on each side.
        PrintEngine.DrawImage(zeichneHimmelsrichtung(p_DDZ.Ausrichtung_grad, My.Resources.Kompass), CSng(legendeBox.Left + legendeBox.Width * 0.2), legendeBox.Top, CSng(maßBox.Width * 0.6), CSng(maßBox.Width * 0.6))

        himmelsrichtungsBox = New RectangleF(maßBox.Left, legendeBox.Bottom, maßBox.Width, CSng(maßBox.Width * 0.55))
        ' The helper returns the rectangle it used, and the text box is positioned from that
        ' result.
        himmelsrichtungsBox = druckeLegendeSymbole(himmelsrichtungsBox, p_DDZ, p_isabheben)

        ' The text top is 1.05 times the returned symbol box's Y. The height subtracts one full
        ' box width (0.4 + 0.6) and that top from the legend height.
        textBox = New RectangleF(himmelsrichtungsBox.Left, CSng(himmelsrichtungsBox.Y * 1.05), himmelsrichtungsBox.Width, CSng(maßBox.Height - (maßBox.Width * 0.4 + maßBox.Width * 0.6 + himmelsrichtungsBox.Y * 1.05)))
        textBox = druckeLegendeText(textBox, p_DDZ)

        ' The frame is drawn last, over the finished contents.
        PrintEngine.doPrintRectangle(getRahmenstift(), maßBox)
    End Sub

    ''' <summary>
    ''' Lays out the variant legend. Either a dimensioning legend is shown, or a roof-side legend
    ''' with a compass below it. Which one depends on p_Dachseite.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub doPrintLegendeWelvotia(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_Dachseite As PrintRangeDachzeichnung.DachSeite)
        Dim legendeBox As RectangleF
        Dim maßBox As RectangleF
        Dim himmelsrichtungsBox As RectangleF

        maßBox = New RectangleF(p_printingArea.Right - p_printingArea.Width / 4 + 10, p_printingArea.Top + 5, p_printingArea.Width / 4 - 10, p_printingArea.Height - 20)
        legendeBox = New RectangleF(maßBox.Left, maßBox.Top, maßBox.Width, CSng(maßBox.Width * 0.3))

        ' The frame is drawn one unit lower, and Y is then restored so the boxes below keep the
        ' unshifted coordinates.
        maßBox.Y = maßBox.Y + 1
        PrintEngine.doPrintRectangle(getRahmenstift(), maßBox)
        maßBox.Y = maßBox.Y - 1

        ' The four dimensioned page types use a taller box (0.45 instead of 0.3 of the width) and
        ' draw no compass.
        If p_Dachseite = PrintRangeDachzeichnung.DachSeite.BemasstAbsolutInnerhalb OrElse _
           p_Dachseite = PrintRangeDachzeichnung.DachSeite.BemasstAbsolutAusserhalb OrElse _
           p_Dachseite = PrintRangeDachzeichnung.DachSeite.BemasstRelativInnerhalb OrElse _
           p_Dachseite = PrintRangeDachzeichnung.DachSeite.BemasstRelativAusserhalb Then
            legendeBox.Height = CSng(maßBox.Width * 0.45)
            legendeBox = druckeLegendeBemaßung(legendeBox, p_DDZ)
        Else
            legendeBox = druckeLegendeDachseite(legendeBox, p_DDZ)
            ' The compass box starts at the bottom of the rectangle returned by the roof-side
            ' helper.
            himmelsrichtungsBox = New RectangleF(maßBox.Left, legendeBox.Bottom, maßBox.Width, CSng(maßBox.Width * 0.45))
            himmelsrichtungsBox = druckeHimmelsrichtung(himmelsrichtungsBox, p_DDZ)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same right-quarter box and offset frame as the variant legend, with one
    ''' string-wiring block at the top.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub doPrintLegendeStrangverschaltung(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim strangverschaltungsBox As RectangleF
        Dim maßBox As RectangleF

        maßBox = New RectangleF(p_printingArea.Right - p_printingArea.Width / 4 + 10, p_printingArea.Top + 5, p_printingArea.Width / 4 - 10, p_printingArea.Height - 20)
        strangverschaltungsBox = New RectangleF(maßBox.Left, maßBox.Top, maßBox.Width, CSng(maßBox.Width * 0.3))

        maßBox.Y = maßBox.Y + 1
        PrintEngine.doPrintRectangle(getRahmenstift(), maßBox)
        maßBox.Y = maßBox.Y - 1

        strangverschaltungsBox = druckeStrangverschaltung(strangverschaltungsBox, p_DDZ)
    End Sub

#End Region


    ''' <summary>
    ''' Prints a headline and then the free text of the drawing, draws a frame around the area the
    ''' text used, and returns that area.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function druckeFreitext(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
        Dim titelHoehe As Single
        Dim sf As StringFormat

        sf = New StringFormat()
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far

        Dim labelHeight As Single = 0

        ' The headline is printed 1 unit narrower and 4 units higher. The width is restored after
        ' the headline is printed.
        p_printingArea.Width = p_printingArea.Width - 1
        p_printingArea.Y = p_printingArea.Y - 4

        titelHoehe = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(""), getUeberschriftSchrift())
        ' Moves the area down by the height the headline used, so the free text starts below it.
        p_printingArea = PrintEngine.verschiebeBereich(p_printingArea, 0, titelHoehe)

        ' Moves the area up another 4 units, pulling the free text closer to the headline.
        p_printingArea.Y = p_printingArea.Y - 4
        p_printingArea.Width = p_printingArea.Width + 1

        ' The free text is printed as a key with an empty value and unit, and the rectangle
        ' returned here is the one that gets framed.
        p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, p_DDZ.Freitext, getStandardSchrift(), String.Empty, 0, getStandardSchrift(), "", 0, Nothing, False, False)

        PrintEngine.doPrintRectangle(getFreitextRahmenstift(), p_printingArea)

        Return p_printingArea
    End Function
#End Region
End Class
End Namespace
