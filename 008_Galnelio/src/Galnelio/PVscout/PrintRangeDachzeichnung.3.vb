' Prints parts of a roof-drawing report through the shared PrintEngine, all working on the print
' area passed to them. One function prints a headline and one dimension line per module field,
' moving down the area and returning what remains. Another centres a footer text near the bottom
' of a rectangle and returns the bottom strip. The string-wiring helpers draw each item path
' clipped against the shifted roof outline, and label only connection-box items with two texts
' whose font shrinks until it fits.
Imports System.Drawing.Drawing2D
Imports ReportPrintingFramework

Imports Galnelio.Druck.PrintEngine
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Layout
Imports Galnelio.Dachzeichnung
Imports Galnelio.Serialisation
Imports Calnovia.Montagesysteme
Imports Galnelio.PVscout.Produktkatalog
Imports Galnelio.PVscout.PV

Namespace Galnelio.PVscout
  Partial Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

#Region "Drucken Variablen"

#End Region

#Region "Methoden - Private"

#Region "Ausdruck über ReportPrintingFramework"
    ''' <summary>
    ''' druckt die Abmessungen der Modulfelder
    ''' </summary>
    ''' <param name="p_printingArea">verfügbare Druckfläche</param>
    ''' <param name="p_DDZ">ausgewählte Dachzeichnung</param>
    ''' <returns>verbleibende Druckfläche</returns>
    ''' <remarks></remarks>
    Private Function druckeKommentarModulfeldabmessungGarleren(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
      Dim dummy, dummyHoehe, dummyAbstandy, dummyReferenzAbstand As Single
      Dim size_dummy As SizeF
      Dim zeilenNr As Integer
      Dim betrag_Abstaende, betrag_AbstaendeY As Double

      dummyHoehe = p_printingArea.Height

      ' The value returned by the headline print is passed as the vertical offset, so the field
      ' lines start below the headline.
      dummy = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(getText(36742)), FontUeberschrift)

      p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, dummy)

      ' Pulls the area up 4 units and widens it by 1 before the dimension lines are printed.
      p_printingArea.Y -= 4

      p_printingArea.Width += 1

      ' The height of one line of this text in FontInfozeile600, measured at width 100, is the
      ' unit used to step down for each module field.
      size_dummy = PrintEngine.MeasureString(getText(36578), FontInfozeile600, 100)

      dummyReferenzAbstand = size_dummy.Height

      dummyAbstandy = 0

      ' AbmessungenStatikModulfelder_m is only on the PVscout subtype, so the cast fails if the
      ' drawing is not a DatenDachzeichnung.
      For Each pointXYAbstand As PointF In DirectCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).AbmessungenStatikModulfelder_m

        ' Fixed offsets are added to both dimensions, rounded to three decimals: X = 1.2 gives
        ' Round(1.287, 3) = 1.287.
        betrag_Abstaende = Math.Round(pointXYAbstand.X + 0.087, 3)
        betrag_AbstaendeY = Math.Round(pointXYAbstand.Y + 0.032, 3)

        dummyAbstandy = 0

        ' Garleren with MitHakengetriebe prints four values: the two dimensions plus the same
        ' dimensions increased by 0.24 and 0.28. Every other rack system prints only the two
        ' dimensions.
        If TypeOf p_DDZ.Gestellsystem Is Global.PVscout.Gestellsystem.Welvotia.Garleren AndAlso DirectCast(p_DDZ.Gestellsystem, Global.PVscout.Gestellsystem.Welvotia.Garleren).MitHakengetriebe Then
          size_dummy = PrintEngine.doPrintTextAndMeasure(String.Format(PrintEngine.getText(getText(36796)), betrag_Abstaende, betrag_AbstaendeY, betrag_Abstaende + 0.24, betrag_AbstaendeY + 0.28), FontInfozeile600, New SolidBrush(Color.Black), p_printingArea, Galnelio.Druck.PrintEngine.Alignment.Links)
        Else
          size_dummy = PrintEngine.doPrintTextAndMeasure(String.Format(PrintEngine.getText(getText(36894)), betrag_Abstaende, betrag_AbstaendeY), FontInfozeile600, New SolidBrush(Color.Black), p_printingArea, Galnelio.Druck.PrintEngine.Alignment.Links)
        End If

        ' The measured height of the wrapped text decides how many reference lines this field
        ' took.
        dummyAbstandy = size_dummy.Height

        ' Anzahl der belegten Zeilen
        zeilenNr = CInt(Math.Ceiling(dummyAbstandy / dummyReferenzAbstand))

        ' One blank line is added after the text unless it already spans more than five lines. For
        ' example, a height of 2.4 reference lines gives Ceiling = 3, then 4, so Y moves down four
        ' line heights.
        If Not zeilenNr > 5 Then
          zeilenNr = zeilenNr + 1
        End If

        ' neue Zeile
        p_printingArea.Y += dummyReferenzAbstand * zeilenNr

      Next

      ' After the loop, a closing text is printed, and the area is moved down by its height and
      ' returned so the caller continues below it.
      size_dummy = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(getText(36994)), FontInfozeile600, New SolidBrush(Color.Black), p_printingArea, Galnelio.Druck.PrintEngine.Alignment.Links)
      dummyAbstandy = size_dummy.Height

      p_printingArea.Y += dummyAbstandy

      Return p_printingArea
    End Function

    ''' <summary>
    ''' druckt die Fußzeile
    ''' </summary>
    ''' <param name="p_rect">Druckfläche</param>
    ''' <param name="p_InfoBlock">Fußzeile mit Infoblock</param>
    ''' <returns>Bereich der Fußzeile</returns>
    ''' <remarks></remarks>
    Private Function ZusammenfassungDruckeFusszeile(ByVal p_rect As RectangleF, Optional ByVal p_InfoBlock As Boolean = False) As RectangleF
      Dim dummyY As Single
      Dim dummyErhoehung As Integer
      Dim headerText As String
      Dim sizefDummy As SizeF
      Dim dummyRectF As RectangleF

      ' This first measurement is replaced in both branches by the height of headerText wrapped to
      ' the rectangle width.
      sizefDummy = PrintEngine.Graphics.MeasureString(getText(4770), m_FontFusszeileDachhaken)

      dummyY = sizefDummy.Height

      headerText = PrintEngine.getText(getText(37076))

      dummyErhoehung = 0

      ' With the info block, the strip is the text height plus 15, and its bottom edge sits on the
      ' bottom of p_rect.
      If p_InfoBlock Then
        sizefDummy = PrintEngine.Graphics.MeasureString(headerText, m_FontFusszeileDachhaken, CInt(p_rect.Width))

        ' Fußzeile
        dummyY = sizefDummy.Height + 15

        dummyRectF = New RectangleF(p_rect.X,
          p_rect.Y + p_rect.Height - dummyY + dummyErhoehung,
          p_rect.Width,
          dummyY)

        PrintEngine.doPrintText(headerText, m_FontFusszeileDachhaken, dummyRectF, Galnelio.Druck.PrintEngine.Alignment.Zentriert)
      Else
        'einfacher Druck
        sizefDummy = PrintEngine.Graphics.MeasureString(headerText, m_FontFusszeileDachhaken, CInt(p_rect.Width))

        ' In simple mode, the strip is the text height plus 5 and sits one strip height above the
        ' bottom. With a height of 10, dummyY is 15 and the text spans bottom−30 to bottom−15.
        dummyY = sizefDummy.Height + 5

        dummyRectF = New RectangleF(p_rect.X,
          p_rect.Y + p_rect.Height - dummyY * 2 + dummyErhoehung,
          p_rect.Width,
          dummyY)

        PrintEngine.doPrintText(headerText, m_FontFusszeileDachhaken, dummyRectF, Galnelio.Druck.PrintEngine.Alignment.Zentriert)
      End If

      ' The returned area is the last dummyY of p_rect, using the height from whichever
      ' branch ran.
      dummyRectF = New RectangleF(p_rect.X,
        p_rect.Y + p_rect.Height - dummyY,
        p_rect.Width,
        dummyY)

      Return dummyRectF
    End Function

#End Region '"Ausdruck über ReportPrintingFramework"

#Region "Strangverschaltung"

    ''' <summary>
    ''' Prints every non-empty path of p_arrItempunkte in one colour, giving each call its own brush
    ''' and 0.5-wide pen. A Nothing array prints nothing.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_ItemsDerStrangverschaltung(ByVal p_startPT As System.Drawing.PointF, ByVal p_arrDachpunkte As PointF(), ByVal p_arrItempunkte As GraphicsPath(), ByVal p_Farbe As Color, ByVal p_faktor As Single, ByVal p_checkSchnittmenge As Boolean, ByVal p_bezeichnung As String,
                                                              ByVal p_istDachzeichnungsItemsStrangverschaltungAnschlussdosen As Boolean)
      Dim iCounter, iAnzahlGraphicpath As Integer

      If p_arrItempunkte Is Nothing Then
        Exit Sub
      End If


      iCounter = 0
      ' GetLength(0) − 1 is the last index, so the While loop visits indices 0 through that bound
      ' inclusive.
      iAnzahlGraphicpath = p_arrItempunkte.GetLength(0) - 1
      While (iCounter <= iAnzahlGraphicpath)

        ' falls eine Zuordnung zu der Anschlußdose der Strangverschaltung nicht möglich war, wird der Objektdruck übersprungen.
        If Not p_arrItempunkte(iCounter) Is Nothing Then

          drucke_Dachzeichnung_Objekt(p_startPT, p_faktor,
                                      p_arrItempunkte(iCounter),
                                      p_bezeichnung,
                                      New SolidBrush(p_Farbe),
                                      New Pen(p_Farbe, 0.5),
                                      p_arrDachpunkte, p_checkSchnittmenge, p_istDachzeichnungsItemsStrangverschaltungAnschlussdosen)

        End If
        iCounter = iCounter + 1

      End While
    End Sub

    ''' <summary>
    ''' Draws one item path scaled and shifted by p_startPT and p_faktor. The fill is then repeated
    ''' over the part of the path that lies inside the roof outline. Only connection boxes also get
    ''' two text labels.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_Objekt(ByVal p_startPT As PointF, ByVal p_faktor As Single, ByVal p_pathObjekt As GraphicsPath, ByVal p_nameObject As String, ByVal p_brushFillRegion As Brush,
                                            ByVal p_penBorder As Pen, ByVal p_arrDachpunkte As PointF(), ByVal p_checkSchnittmenge As Boolean, ByVal p_istDachzeichnungsObjektEineAnschlussDose As Boolean)

      Dim dummyPathClipRegionBorder As GraphicsPath
      Dim regionObjekt As Region

      Dim dummyFont As Font
      Dim newFont As Font

      Dim dummyRect As RectangleF
      Dim textRect As RectangleF
      Dim textRectRechts As RectangleF

      Dim textSize As SizeF
      Dim dummySingle As Single

      Dim bPrintText As Boolean

      'den Umriss des Objekts verschieben ...
      verschiebePfad(p_startPT, p_faktor, p_pathObjekt)

      ' Region für Dachbegrenzung bereitstellen und verschieben
      dummyPathClipRegionBorder = New GraphicsPath()
      ' The roof polygon goes through the same verschiebePfad call with the same start point and
      ' factor, so the roof and the item share coordinates before they are intersected.
      dummyPathClipRegionBorder.AddPolygon(p_arrDachpunkte)
      verschiebePfad(p_startPT, p_faktor, dummyPathClipRegionBorder)

      ' das verschobene Objekt als Region hinzufügen
      regionObjekt = New Region(p_pathObjekt)
      ' The intersection keeps only the part of the item lying inside the roof polygon.
      regionObjekt.Intersect(dummyPathClipRegionBorder)

      If Not p_brushFillRegion Is Nothing Then
        PrintEngine.FillPath(p_brushFillRegion, p_pathObjekt)
      End If

      PrintEngine.DrawPath(p_penBorder, p_pathObjekt)

      ' This second fill covers only that clipped part, on top of the full fill done before the
      ' outline.
      If Not p_brushFillRegion Is Nothing Then
        PrintEngine.FillRegion(p_brushFillRegion, regionObjekt)
      End If

      ' Items that are not connection boxes stop here, unlabelled.
      If Not p_istDachzeichnungsObjektEineAnschlussDose Then
        Return
      End If

      textRect = New RectangleF()
      textRectRechts = New RectangleF()

      ' Font bereitstellen mit der ermittelten Schriftgröße
      dummyFont = New Font("arial", 6, FontStyle.Regular)

      bPrintText = False

      dummyRect = p_pathObjekt.GetBounds()

      textSize = New SizeF(textRect.Width, textRect.Height)

      newFont = dummyFont

      dummySingle = dummyFont.Size

      ' The font shrinks from 6 points in steps of 0.5 until the text fits the path bounds; the
      ' chosen size is then one point larger. Fitting at 4.5 gives 5.5. If no size fits, the loop
      ' ends with the last 1-point font, which is then used.
      While (dummySingle >= 1)

        newFont = New Font(dummyFont.FontFamily, dummySingle, dummyFont.Style)

        textSize = PrintEngine.MeasureString(getText(37126), newFont, textRect.Width)

        If dummyRect.Width >= textSize.Width AndAlso dummyRect.Height >= textSize.Height Then
          bPrintText = True
          newFont = New Font(dummyFont.FontFamily, dummySingle + 1, dummyFont.Style)
          Exit While
        End If

        dummySingle += -0.5
      End While

      Dim gemesseneGroesse As SizeF

      ' Both label rectangles are sized from the chosen font, with the text wrapped to the width
      ' of the path bounds.
      gemesseneGroesse = PrintEngine.MeasureString(getText(37126), newFont, p_pathObjekt.GetBounds().Width)
      textRect.Width = gemesseneGroesse.Width

      gemesseneGroesse = PrintEngine.MeasureString(getText(37126), newFont, p_pathObjekt.GetBounds().Width)
      textRect.Height = gemesseneGroesse.Height

      gemesseneGroesse = PrintEngine.MeasureString(getText(362), newFont, p_pathObjekt.GetBounds().Width)
      textRectRechts.Width = gemesseneGroesse.Width

      gemesseneGroesse = PrintEngine.MeasureString(getText(362), newFont, p_pathObjekt.GetBounds().Width)
      textRectRechts.Height = gemesseneGroesse.Height

      ' The left label starts 0.8 of its own width left of the path. The right label starts at 0.8
      ' of the path width. Both sit below the path top by 1.5 times the taller label height.
      textRect.X = CSng(p_pathObjekt.GetBounds().X - textRect.Width * 0.8)
      textRect.Y = CSng(p_pathObjekt.GetBounds().Y + Math.Max(textRect.Height, textRectRechts.Height) * 1.5)

      textRectRechts.X = CSng(p_pathObjekt.GetBounds().X + p_pathObjekt.GetBounds().Width * 0.8)
      textRectRechts.Y = CSng(p_pathObjekt.GetBounds().Y + Math.Max(textRect.Height, textRectRechts.Height) * 1.5)

      ' Beschriftung der Dachzeichnungsitems Strangverschaltung ausdrucken
      PrintEngine.doPrintText(getText(37126), newFont, p_brushFillRegion, textRect, Galnelio.Druck.PrintEngine.Alignment.MittezuMitte)

      ' Both labels use the fill brush, so each text has its item's colour.
      PrintEngine.doPrintText(getText(362), newFont, p_brushFillRegion, textRectRechts, Galnelio.Druck.PrintEngine.Alignment.MittezuMitte)

    End Sub

#End Region ' "Strangverschaltung"

#End Region 'Methoden - Private
  End Class

End Namespace
