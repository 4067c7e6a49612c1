' Draws the items of a roof drawing for printing and can add vertical dimension lines for them.
' The items routine walks the item paths by index. Named items go to the labelled object overload
' with the plain fill, and unnamed ones go to the brush overload with two alternating brushes.
' Every object overload first hands the path to the three-argument overload. It then either clips
' the shape against the roof points through mechaniken and fills the resulting region, or fills
' and outlines the path directly. When dimensioning is on, the items routine first collects sorted
' top edges and the rightmost edge per top edge, and the dimension routine prints them after all
' items.
Option Strict Off
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper
Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung


#Region "drucke_Dachzeichnung_Items Spezial "
    ''' <summary>
    ''' druckt die Items für die Dachzeichnung
    ''' </summary>
    ''' <param name="p_startPT">oberer linker Punkt</param>
    ''' <param name="p_faktor">hier wird vergrößert oder verkleinert</param>
    ''' <remarks></remarks>
    Private Sub drucke_Dachzeichnung_Items_Spezial(ByVal p_startPT As PointF _
                                                   , ByVal p_arrDachpunkte() As PointF _
                                                   , ByVal p_arrItempunkte() As GraphicsPath _
                                                   , ByVal p_arrItemNamen As List(Of String) _
                                                   , ByVal p_arrItemPositionDesNamen As List(Of enumDisturbObjektType) _
                                                   , ByVal p_arrItemBild As List(Of Image) _
                                                   , ByVal p_SolidBrushItemFill As Brush _
                                                   , ByVal p_PenItemBorder As Pen _
                                                   , ByVal p_faktor As Single _
                                                   , ByVal p_checkSchnittmenge As Boolean _
                                                   , ByVal p_Bemassung As Boolean _
                                                   , Optional ByVal p_BemassungsArt As BemassungsArtenDachzeichnung = Nothing _
                                                   , Optional ByVal p_ZweiteFarbe As Brush = Nothing _
                                                   , Optional ByVal p_arrXWerteJederWertNurEinmal As List(Of Single) = Nothing _
                                                   , Optional ByVal p_arrYWerteJederWertNurEinmal As List(Of Single) = Nothing)
        Dim p_SolidBrush As Brush

        If p_Bemassung Then

            ' With dimensioning on, an unset dimension style falls back to Breite; without
            ' dimensioning the style is left as passed and never read.
            If p_BemassungsArt = BemassungsArtenDachzeichnung.Undefiniert Then p_BemassungsArt = BemassungsArtenDachzeichnung.Breite
        End If

        ' A missing or empty item array ends the call before anything is collected or drawn, so no
        ' dimensions are printed either.
        If p_arrItempunkte Is Nothing Then Exit Sub
        If p_arrItempunkte.Length = 0 Then Exit Sub

        Dim p_SolidBrush1 As Brush
        Dim p_SolidBrush2 As Brush
        Dim check As Boolean = True
        '#Region "Variablen für die Bemaßung"
        Dim p_arrXWerte As List(Of Single) = Nothing
        Dim p_arrXWertJederWertNurEinmal As List(Of Single) = Nothing
        Dim p_hashArrXMaxWerteDerItemRange As Hashtable = Nothing
        Dim p_arrYWerte As List(Of Single) = Nothing
        Dim p_arrYWertJederWertNurEinmal As List(Of Single) = Nothing
        Dim p_hashArrYMaxWerteDerItemRange As Hashtable = Nothing
        '#End Region 'Variablen für die Bemaßung
        '#Region "initialiesierung Linien oder Punktwerte zur späteren Bemaßung "
        If p_Bemassung Then
            p_arrXWerte = New List(Of Single)
            ' Distinct left edges, mirroring the Y side; the dimension call at the end reads only
            ' the Y list and the Y hashtable.
            p_arrXWertJederWertNurEinmal = New List(Of Single) ' wird für die Bemaßung benötigt


            ' A list handed in by the caller replaces the new one, and the loop below appends to
            ' and sorts that same List object, so values gathered over several calls accumulate in
            ' it.
            If p_arrXWerteJederWertNurEinmal IsNot Nothing Then p_arrXWertJederWertNurEinmal = p_arrXWerteJederWertNurEinmal

            p_hashArrXMaxWerteDerItemRange = New Hashtable
            p_arrYWerte = New List(Of Single)
            p_arrYWertJederWertNurEinmal = New List(Of Single) ' wird für die Bemaßung benötigt


            If p_arrYWerteJederWertNurEinmal IsNot Nothing Then p_arrYWertJederWertNurEinmal = p_arrYWerteJederWertNurEinmal


            p_hashArrYMaxWerteDerItemRange = New Hashtable


            ' Both sides are collected here: the left and top edges of each item's bounds, with the
            ' largest bottom edge per left edge and right edge per top edge kept in the hashtables.
            For Each p_pathItem As GraphicsPath In p_arrItempunkte
                ' Null entries are skipped here and again in the drawing loop, so gaps in the
                ' array add no dimension edges and do not shift the index pairing with the name
                ' lists.
                If p_pathItem Is Nothing Then Continue For

                Dim rec As RectangleF = p_pathItem.GetBounds
                Dim p_x As Single = rec.X
                p_arrXWerte.Add(p_x)
                ' Compare.Contains, given a tolerance of 0.001F, decides whether this left edge
                ' joins the distinct list; p_arrXWerte keeps every edge, repeats included.
                If Not Compare.Contains(p_arrXWertJederWertNurEinmal, p_x, 0.001F) Then p_arrXWertJederWertNurEinmal.Add(p_x)
                addMaxValueToReferenzCoordinate(p_hashArrXMaxWerteDerItemRange, p_x, rec.Bottom)
                Dim p_y As Single = rec.Y
                p_arrYWerte.Add(p_y)
                If Not Compare.Contains(p_arrYWertJederWertNurEinmal, p_y, 0.001F) Then p_arrYWertJederWertNurEinmal.Add(p_y)
                ' setze immer den Wert aus der rechten Seite in die Liste, damit nur der höchste Wert ermittelt wird
                addMaxValueToReferenzCoordinate(p_hashArrYMaxWerteDerItemRange, p_y, rec.Right)
            Next

            ' Ascending order matters for relative dimensions, where each segment runs from the
            ' previous value to the next; unsorted values would give negative segment lengths.
            p_arrXWertJederWertNurEinmal.Sort()
            p_arrYWertJederWertNurEinmal.Sort()
        End If
        '#End Region 'initialiesierung Linien oder Punktwerte zur späteren Bemaßung 


        p_SolidBrush1 = p_SolidBrushItemFill
        p_SolidBrush2 = p_ZweiteFarbe
        ' Without a second brush both alternation slots use the item fill, so unnamed items all
        ' look the same.
        If p_SolidBrush2 Is Nothing Then p_SolidBrush2 = p_SolidBrush1

        ' The first unnamed item gets p_SolidBrush1, the second p_SolidBrush2, the third
        ' p_SolidBrush1 again; named and null items do not advance the toggle.
        Dim p_BoolDachfarbeWechseln As Boolean = True


        ' GetLength(0) equals Length for this one-dimensional array; an index loop is used because
        ' the name lists are read by position.
        For p_ziffer As Int32 = 0 To p_arrItempunkte.GetLength(0) - 1
            If p_arrItempunkte(p_ziffer) Is Nothing Then Continue For

            ' Named items use the plain item fill, not the alternating brush; both name lists are
            ' indexed by p_ziffer, so when names are given they must reach as far as the item
            ' array.
            If p_arrItemNamen IsNot Nothing _
                AndAlso Not String.IsNullOrEmpty(p_arrItemNamen(p_ziffer)) Then
                '#Region"druckt die Items mit Namen"
                drucke_Dachzeichnung_Objekt_Spezial(p_startPT _
                                                    , p_faktor _
                                                    , p_arrItempunkte(p_ziffer) _
                                                    , p_arrItemNamen(p_ziffer) _
                                                    , p_arrItemPositionDesNamen(p_ziffer) _
                                                    , p_SolidBrushItemFill _
                                                    , p_PenItemBorder _
                                                    , p_arrDachpunkte _
                                                    , p_checkSchnittmenge)

            Else

                If p_BoolDachfarbeWechseln Then
                    p_BoolDachfarbeWechseln = False
                    p_SolidBrush = p_SolidBrush1

                Else
                    p_BoolDachfarbeWechseln = True

                    p_SolidBrush = p_SolidBrush2
                End If
                drucke_Dachzeichnung_Objekt_Spezial(p_startPT _
                                                    , p_faktor _
                                                    , p_arrItempunkte(p_ziffer) _
                                                    , p_SolidBrush _
                                                    , p_PenItemBorder _
                                                    , p_arrDachpunkte _
                                                    , p_checkSchnittmenge)
            End If

        Next

        ' Dimensions are printed only after every item has been drawn, from the sorted Y edges and
        ' the per-Y rightmost edges.
        If p_Bemassung Then drucke_Dachzeichnung_Bemassung(p_startPT, p_faktor, p_arrDachpunkte, p_arrYWertJederWertNurEinmal, p_hashArrYMaxWerteDerItemRange, p_BemassungsArt)

    End Sub

    ''' <summary>
    ''' Bemaßt die gesammelten Kanten der Teile senkrecht (m von unten): absolut vom unteren Dachrand aus, relativ
    ''' (Kettenmaß) von der vorigen Kante aus; außerhalb links neben dem Dach, je Kante eine Spalte, innerhalb an der
    ''' rechten Kante der Teile auf dieser Höhe.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_Bemassung(ByVal p_startPT As PointF, ByVal p_faktor As Single, ByVal p_arrDachpunkte() As PointF, ByVal p_arrYWerte As List(Of Single), ByVal p_hashMaxRechts As Hashtable, ByVal p_BemassungsArt As BemassungsArtenDachzeichnung)
        Dim stift As New Pen(Color.Black, 0.25F)
        Dim schrift As New Font("", 5.0F, FontStyle.Regular)
        ' Only the two Innerhalb styles place arrows at the items and only the two Relativ styles
        ' chain from edge to edge; any other value, Breite included, is drawn absolute and
        ' outside.
        Dim innerhalb As Boolean = p_BemassungsArt = BemassungsArtenDachzeichnung.AbsolutInnerhalb OrElse p_BemassungsArt = BemassungsArtenDachzeichnung.RelativInnerhalb
        Dim relativ As Boolean = p_BemassungsArt = BemassungsArtenDachzeichnung.RelativAusserhalb OrElse p_BemassungsArt = BemassungsArtenDachzeichnung.RelativInnerhalb
        ' Min needs a non-empty roof point array; the leftmost roof X anchors the outside columns.
        Dim dachLinks As Single = p_arrDachpunkte.Min(Function(p) p.X)
        ' Start of each arrow in model units: it stays 0 for absolute dimensions and moves to the
        ' previous edge in relative mode.
        Dim von As Single = 0
        Dim spalte As Integer = 0
        Dim x As Single
        Dim unten As Single
        Dim oben As Single
        ' One digit's height serves as the gap between items and an inside arrow and as the band
        ' height of the vertical label.
        Dim textHoehe As Single = Me.Graphics.MeasureString("0", schrift).Height

        For Each y As Single In p_arrYWerte
            If innerhalb Then
                ' The arrow sits one text height right of the widest item edge stored for this y;
                ' a y with no hashtable entry converts from Nothing to 0 and lands at p_startPT.X
                ' plus that gap.
                x = p_startPT.X + CSng(p_hashMaxRechts(y)) * p_faktor + textHoehe
            Else
                spalte += 1
                ' Each edge moves one column further left, 3 units per step: with p_startPT.X 10,
                ' dachLinks 0 and p_faktor 2 the first arrow is at x 7, the second at 4.
                x = p_startPT.X + dachLinks * p_faktor - 3 * spalte
            End If
            ' Model values are subtracted from p_startPT.Y, so larger values are drawn higher on
            ' the page.
            unten = p_startPT.Y - von * p_faktor
            oben = p_startPT.Y - y * p_faktor
            Me.PrintEngine.DrawDimensionArrow(stift, New PointF(x, oben), DimensionArrowHeadDirection.Up, New PointF(x, unten), DimensionArrowHeadDirection.Down, stift, 0.8F, 2)
            ' The label is y minus von with two decimals: edges 1.5 and 4.0 read 1.50 and 4.00
            ' absolute but 1.50 and 2.50 relative; the extent passed is clamped to at least 1.
            Me.printBeschriftungSenkrecht(x - textHoehe, unten, (y - von).ToString("0.00"), schrift, CInt(Math.Max(unten - oben, 1)), CInt(textHoehe))
            If relativ Then von = y
        Next

        stift.Dispose()
        schrift.Dispose()
    End Sub

    ''' <summary>
    ''' Colour variant: a Color.Empty fill skips the fill only in the clipping branch, and the
    ''' border colour is used only when no clipping is asked for.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_Objekt_Spezial(ByVal p_startPT As PointF _
                                           , ByVal p_faktor As Single _
                                           , ByVal p_pathObjekt As GraphicsPath _
                                           , ByVal p_fillColor As Color _
                                           , ByVal p_borderColor As Color _
                                           , ByVal p_arrDachpunkte() As PointF _
                                           , ByVal p_checkSchnittmenge As Boolean)
        '#Region"Variablen"
        Dim p_pathSchnitt As GraphicsPath
        Dim p_region As Region
        '#End Region'Variablen

        Call drucke_Dachzeichnung_Objekt_Spezial(p_startPT, p_faktor, p_pathObjekt)
        '
        '#Region "holl die Punkte, die in einem vorgegebenen Rechteck liegen"
        'hole die Punkte, die in einem vorgegebenen Rechteck liegen
        If p_checkSchnittmenge Then
            ' The region starts as the item's shape, pathSchnitt is built from the roof points,
            ' and the fill below uses p_region as it stands after clipPathOnRect has received
            ' both.
            p_region = New Region(p_pathObjekt)
            p_pathSchnitt = New GraphicsPath
            Call mechaniken.clipPathOnRegion(p_pathSchnitt, p_arrDachpunkte)
            Call drucke_Dachzeichnung_Objekt_Spezial(p_startPT, p_faktor, p_pathSchnitt)
            'hole die Schnittpunkte
            Call mechaniken.clipPathOnRect(p_region, p_pathSchnitt)
            '#End Region'holl die Punkte, die in einem vorgegebenen Rechteck liegen
            '
            If Not p_fillColor.IsEmpty Then
                Using p_brushFill As New SolidBrush(p_fillColor)
                    Call drucke_RegionFill(PrintEngine, p_brushFill, p_region)
                End Using
            End If
            p_region.Dispose()
            p_pathSchnitt.Dispose()

            ' Returning here keeps the unclipped fill and border below from being drawn over the
            ' clipped result.
            Exit Sub
        End If

        Using p_brushFill As New SolidBrush(p_fillColor), p_penRand As New Pen(p_borderColor)
            Call drucke_PathFill(PrintEngine, p_brushFill, p_pathObjekt)
            Call drucke_PathBorder(PrintEngine, p_penRand, p_pathObjekt)
        End Using


    End Sub

    ''' <summary>
    ''' Labelled variant: draws the shape like the brush variant, then fits the name into the path
    ''' bounds by shrinking the font, printing nothing if no size fits.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_Objekt_Spezial(ByVal p_startPT As PointF _
                                                    , ByVal p_faktor As Single _
                                                    , ByVal p_pathObjekt As GraphicsPath _
                                                    , ByVal p_nameObject As String _
                                                    , ByVal p_FormDesDachausschnittes As enumDisturbObjektType _
                                                    , ByVal p_brushFillRegion As Brush _
                                                    , ByVal p_penBorder As Pen _
                                                    , ByVal p_arrDachpunkte() As PointF _
                                                    , ByVal p_checkSchnittmenge As Boolean)

        '#Region"Variablen"
        Dim p_pathSchnitt As GraphicsPath
        Dim p_region As Region
        Dim p_fontString As System.Drawing.Font
        Dim p_FontStringVerkleinert As System.Drawing.Font
        Dim boolGenehm As Boolean
        Dim p_recPfad As RectangleF
        Dim p_recItem As RectangleF
        Dim p_sizTextresult As SizeF
        Dim p_schriftfaktor As Single
        Dim p_breiteRand As Int32
        '#End Region'Variablen

        Call drucke_Dachzeichnung_Objekt_Spezial(p_startPT, p_faktor, p_pathObjekt)

        '#Region "holl die Punkte, die in einem vorgegebenen Rechteck liegen"
        'hole die Punkte, die in einem vorgegebenen Rechteck liegen
        If p_checkSchnittmenge Then
            p_region = New Region(p_pathObjekt)
            p_pathSchnitt = New GraphicsPath
            Call mechaniken.clipPathOnRegion(p_pathSchnitt, p_arrDachpunkte)
            Call drucke_Dachzeichnung_Objekt_Spezial(p_startPT, p_faktor, p_pathSchnitt)
            'hole die Schnittpunkte
            Call mechaniken.clipPathOnRect(p_region, p_pathSchnitt)
            ' In the clipping branch only the region is filled and p_penBorder is not drawn, so
            ' clipped items carry no outline.
            If p_brushFillRegion IsNot Nothing Then Call drucke_RegionFill(PrintEngine, p_brushFillRegion, p_region)
            p_region.Dispose()
            p_pathSchnitt.Dispose()
        Else
            If p_brushFillRegion IsNot Nothing Then Call drucke_PathFill(PrintEngine, p_brushFillRegion, p_pathObjekt)
            Call drucke_PathBorder(PrintEngine, p_penBorder, p_pathObjekt)
        End If
        '#End Region'holl die Punkte, die in einem vorgegebenen Rechteck liegen

        If String.IsNullOrEmpty(p_nameObject) Then Exit Sub

        '#Region: schaue nach Größe des Pfades
        p_breiteRand = 0
        If p_penBorder IsNot Nothing Then p_breiteRand = CInt(p_penBorder.Width)

        ' Labels start at 6 point; the shrink loop reuses this font's family and style for every
        ' smaller size.
        p_fontString = New System.Drawing.Font("", 6, FontStyle.Regular)

        p_recItem = New RectangleF
        ' The name is measured with the path's width as layout width, so a long name wraps and
        ' grows taller instead of wider; this width later serves as the wrap width in the shrink
        ' loop.
        p_recItem.Width = getTextDimension(PrintEngine, p_nameObject, p_fontString, p_pathObjekt.GetBounds.Width).Width
        p_recItem.Height = getTextDimension(PrintEngine, p_nameObject, p_fontString, p_pathObjekt.GetBounds.Width).Height

        ' Both branches centre the label rectangle on the path bounds identically, so round
        ' chimneys and circular dormers are placed like every other type.
        Select Case p_FormDesDachausschnittes
            Case enumDisturbObjektType.KaminRund, enumDisturbObjektType.GaubeKreis
                p_recItem.X = p_pathObjekt.GetBounds.X + (p_pathObjekt.GetBounds.Width / 2) - p_recItem.Width / 2
                p_recItem.Y = p_pathObjekt.GetBounds.Y + (p_pathObjekt.GetBounds.Height / 2) - p_recItem.Height / 2
            Case Else
                p_recItem.X = p_pathObjekt.GetBounds.X + (p_pathObjekt.GetBounds.Width / 2) - p_recItem.Width / 2
                p_recItem.Y = p_pathObjekt.GetBounds.Y + (p_pathObjekt.GetBounds.Height / 2) - p_recItem.Height / 2
        End Select

        boolGenehm = False
        p_recPfad = p_pathObjekt.GetBounds
        p_sizTextresult = New SizeF(p_recItem.Width, p_recItem.Height)
        p_FontStringVerkleinert = p_fontString
        p_schriftfaktor = p_fontString.Size

        'wenn Pfad die richtige Größe hat, dann prüfe ob Schrift reinpasst, sonst verkleinere die Schrift
        While p_schriftfaktor >= 1
            ' Sizes tried are 6, 5.5, 5 and so on down to 1, eleven in all; each attempt builds a
            ' new font, disposed below when it does not fit.
            p_FontStringVerkleinert = New System.Drawing.Font(p_fontString.FontFamily, p_schriftfaktor, p_fontString.Style)
            'hole die Größe des Textes
            p_sizTextresult = getTextDimension(PrintEngine, p_nameObject, p_FontStringVerkleinert, p_recItem.Width)

            ' The text fits when it is neither wider nor taller than the path bounds; the first
            ' fit ends the loop, so the largest fitting size is used.
            If p_recPfad.Width >= p_sizTextresult.Width AndAlso p_recPfad.Height >= p_sizTextresult.Height Then
                boolGenehm = True
                Exit While
            End If

            p_FontStringVerkleinert.Dispose()
            p_schriftfaktor -= 0.5F
        End While

        ' If even 1 point does not fit, no label is printed and the last candidate font has
        ' already been disposed inside the loop.
        If boolGenehm Then
            ' The label is centred in the full path bounds; p_recItem only supplied the measuring
            ' width.
            Call drucke_TextOnPath(PrintEngine, p_nameObject, p_FontStringVerkleinert, Color.Black, p_recPfad, Galnelio.Druck.PrintEngine.Alignment.Center)
            p_FontStringVerkleinert.Dispose()
        End If
        p_fontString.Dispose()
        '#End Region 'schaue nach Größe des Pfades

    End Sub
#End Region
#Region "drucke_Dachzeichnung_Objekt Spezial"

    ''' <param name="p_brushFillRegion">Eine Region, die gefüllt werden soll bzw. die gefüllt ist und von deren Größe Rand NULL geclippt werden soll.</param>
    Private Sub drucke_Dachzeichnung_Objekt_Spezial(ByVal p_startPT As PointF _
                                           , ByVal p_faktor As Single _
                                           , ByVal p_pathObjekt As GraphicsPath _
                                           , ByVal p_brushFillRegion As Brush _
                                           , ByVal p_penBorder As Pen _
                                           , ByVal p_arrDachpunkte() As PointF _
                                           , ByVal p_checkSchnittmenge As Boolean)
        '#Region"Variablen"
        Dim p_pathSchnitt As GraphicsPath
        ' Brush variant, used for every unnamed item: a Nothing brush means outline only when not
        ' clipping and no drawing beyond the first call when clipping.
        Dim p_region As Region
        '#End Region'Variablen

        Call drucke_Dachzeichnung_Objekt_Spezial(p_startPT, p_faktor, p_pathObjekt)

        '#Region "holl die Punkte, die in einem vorgegebenen Rechteck liegen"
        'hole die Punkte, die in einem vorgegebenen Rechteck liegen
        If p_checkSchnittmenge Then
            ' Same order as the colour variant: region from the item, path from the roof points,
            ' then clipPathOnRect before the region is filled.
            p_region = New Region(p_pathObjekt)
            p_pathSchnitt = New GraphicsPath
            Call mechaniken.clipPathOnRegion(p_pathSchnitt, p_arrDachpunkte)
            Call drucke_Dachzeichnung_Objekt_Spezial(p_startPT, p_faktor, p_pathSchnitt)
            'hole die Schnittpunkte
            Call mechaniken.clipPathOnRect(p_region, p_pathSchnitt)
            '#End Region'holl die Punkte, die in einem vorgegebenen Rechteck liegen
            '
            If p_brushFillRegion IsNot Nothing Then Call drucke_RegionFill(PrintEngine, p_brushFillRegion, p_region)
            p_region.Dispose()
            p_pathSchnitt.Dispose()

            ' Returning here keeps the unclipped fill and border from being drawn on top of the
            ' clipped region.
            Exit Sub
        End If

        ' Unclipped drawing fills first and then strokes the border, so the outline stays visible
        ' on top of the fill.
        If p_brushFillRegion IsNot Nothing Then Call drucke_PathFill(PrintEngine, p_brushFillRegion, p_pathObjekt)
        Call drucke_PathBorder(PrintEngine, p_penBorder, p_pathObjekt)


    End Sub

#End Region

    ''' <summary>Die Größe, die p_text in p_font bei der Breite p_width braucht, wie MeasureString.</summary>
    Private Function getTextDimension(ByVal p_printEngine As Galnelio.Druck.PrintEngine, ByVal p_text As String, ByVal p_font As Font, ByVal p_width As Single) As SizeF
        ' Both label measurements pass through the print engine's MeasureString with a layout
        ' width, so text wraps at that width.
        Return p_printEngine.MeasureString(p_text, p_font, p_width)
    End Function
End Class
End Namespace
