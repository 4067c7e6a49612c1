Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung

    ''' <summary>
    ''' Rechnet Punkte der Dachzeichnung (m, von links unten, y nach oben) an Ort und Stelle in
    ''' Druckkoordinaten um: vom Ursprung p_startPT (links unten der Skizze) um p_faktor gestreckt,
    ''' y nach unten.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_convertPts(ByVal p_startPT As PointF, ByVal p_faktor As Single, ByVal p_punkte() As PointF)
        If p_punkte Is Nothing Then Return
        For i As Integer = 0 To p_punkte.Length - 1
            p_punkte(i) = New PointF(p_startPT.X + p_punkte(i).X * p_faktor, p_startPT.Y - p_punkte(i).Y * p_faktor)
        Next
    End Sub

    ''' <summary>Wie die Punkte: der ganze Pfad in Druckkoordinaten, an Ort und Stelle.</summary>
    Private Sub drucke_Dachzeichnung_convertPts(ByVal p_startPT As PointF, ByVal p_faktor As Single, ByVal p_path As Drawing2D.GraphicsPath)
        If p_path Is Nothing OrElse p_path.PointCount = 0 Then Return
        Using umrechnung As New Drawing2D.Matrix(p_faktor, 0, 0, -p_faktor, p_startPT.X, p_startPT.Y)
            p_path.Transform(umrechnung)
        End Using
    End Sub

    ''' <summary>Die Legende der Strangverschaltung in ihrem Kasten, wie druckeLegendeStrangverschaltung.</summary>
    Private Function druckeStrangverschaltung(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
        Return Me.druckeLegendeStrangverschaltung(p_printingArea, p_DDZ)
    End Function

    ''' <summary>Die Schrift der Legenden und Infoblöcke, wie FontStandard.</summary>
    Private Function getStandardSchrift() As Font
        Return Me.FontStandard
    End Function

    ''' <summary>Die Schrift der Überschriften der Blöcke, wie FontUeberschrift.</summary>
    Private Function getUeberschriftSchrift() As Font
        Return Me.FontUeberschrift
    End Function

    ''' <summary>Die fette Schrift der Kopfzeile eines Blocks, wie FontFat (die Schrift der Blocküberschriften).</summary>
    Private ReadOnly Property FontFatHead() As Font
        Get
            Return Me.FontFat
        End Get
    End Property

    ''' <summary>Ein Winkel in Grad auf den Bereich 0 bis unter 360 gebracht (-90 wird 270, 450 wird 90).</summary>
    Private Function normalisiereWinkel(ByVal p_winkel As Double) As Double
        Dim winkel As Double = p_winkel Mod 360
        If winkel < 0 Then winkel += 360
        Return winkel
    End Function

    ''' <summary>Verschiebt den Umriss eines Objekts in Druckkoordinaten, wie drucke_Dachzeichnung_convertPts.</summary>
    Private Sub verschiebePfad(ByVal p_startPT As PointF, ByVal p_faktor As Single, ByVal p_path As Drawing2D.GraphicsPath)
        drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, p_path)
    End Sub

    ''' <summary>Ein Teil der Zeichnung in Druckkoordinaten (die Grundform der Überladungen, die es danach füllen und umranden).</summary>
    Private Sub drucke_Dachzeichnung_Objekt_Spezial(ByVal p_startPT As PointF, ByVal p_faktor As Single, ByVal p_pathObjekt As Drawing2D.GraphicsPath)
        drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, p_pathObjekt)
    End Sub

    Private Sub drucke_RegionFill(ByVal p_printEngine As Galnelio.Druck.PrintEngine, ByVal p_brush As Brush, ByVal p_region As Region)
        p_printEngine.FillRegion(p_brush, p_region)
    End Sub

    Private Sub drucke_PathFill(ByVal p_printEngine As Galnelio.Druck.PrintEngine, ByVal p_brush As Brush, ByVal p_path As Drawing2D.GraphicsPath)
        p_printEngine.FillPath(p_brush, p_path)
    End Sub

    Private Sub drucke_PathBorder(ByVal p_printEngine As Galnelio.Druck.PrintEngine, ByVal p_pen As Pen, ByVal p_path As Drawing2D.GraphicsPath)
        If p_pen Is Nothing Then Return
        p_printEngine.DrawPath(p_pen, p_path)
    End Sub

    ''' <summary>Der Name eines Teils, in seiner Schrift und Farbe in den Bereich p_rect gesetzt.</summary>
    Private Sub drucke_TextOnPath(ByVal p_printEngine As Galnelio.Druck.PrintEngine, ByVal p_text As String, ByVal p_font As Font, ByVal p_color As Color, ByVal p_rect As RectangleF, ByVal p_Alignment As Galnelio.Druck.PrintEngine.Alignment)
        p_printEngine.doPrintText(p_text, p_font, New SolidBrush(p_color), p_rect, p_Alignment)
    End Sub

    ''' <summary>Merkt zu p_key den größten der Werte, die für ihn kommen.</summary>
    Private Sub addMaxValueToReferenzCoordinate(ByVal p_hash As Hashtable, ByVal p_key As Single, ByVal p_wert As Single)
        If p_hash.ContainsKey(p_key) Then
            If p_wert > CSng(p_hash(p_key)) Then p_hash(p_key) = p_wert
        Else
            p_hash.Add(p_key, p_wert)
        End If
    End Sub

    ''' <summary>
    ''' Zeichnet in jedes Teil (Modul) das Bild p_bild, auf die Grenzen des Teils gestreckt; mit
    ''' p_checkSchnittmenge nur, soweit es auf dem Dach liegt.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_ItemsMitBild(ByVal p_startPT As PointF, ByVal p_arrDachpunkte() As PointF, ByVal p_arrItempunkte() As Drawing2D.GraphicsPath, ByVal p_bild As Image, ByVal p_faktor As Single, ByVal p_checkSchnittmenge As Boolean)
        Dim dachpunkte() As PointF
        Dim clipAlt As Region = Nothing

        If p_arrItempunkte Is Nothing OrElse p_bild Is Nothing OrElse Me.Graphics Is Nothing Then Return

        If p_checkSchnittmenge AndAlso p_arrDachpunkte IsNot Nothing AndAlso p_arrDachpunkte.Length >= 3 Then
            dachpunkte = CType(p_arrDachpunkte.Clone(), PointF())
            drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, dachpunkte)
            clipAlt = Me.Graphics.Clip
            Using dach As New Drawing2D.GraphicsPath()
                dach.AddPolygon(dachpunkte)
                Me.Graphics.SetClip(dach, Drawing2D.CombineMode.Intersect)
            End Using
        End If

        For Each item As Drawing2D.GraphicsPath In p_arrItempunkte
            If item Is Nothing Then Continue For
            Using pfad As Drawing2D.GraphicsPath = CType(item.Clone(), Drawing2D.GraphicsPath)
                drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, pfad)
                Me.Graphics.DrawImage(p_bild, pfad.GetBounds())
            End Using
        Next

        If clipAlt IsNot Nothing Then Me.Graphics.Clip = clipAlt
    End Sub

    ''' <summary>
    ''' Die Teile mit ihren Namen und Bildern (die Störobjekte): wie drucke_Dachzeichnung_Items, die
    ''' benannten Teile mit ihrem Namen in der Grundlage der Beschriftung.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_Items(ByVal p_startPT As PointF _
                                           , ByVal p_arrDachpunkte() As PointF _
                                           , ByVal p_arrItempunkte() As Drawing2D.GraphicsPath _
                                           , ByVal p_arrItemNamen As List(Of String) _
                                           , ByVal p_arrItemBild As List(Of Image) _
                                           , ByVal p_SolidBrushItemFill As Brush _
                                           , ByVal p_PenItemBorder As Pen _
                                           , ByVal p_faktor As Single _
                                           , ByVal p_checkSchnittmenge As Boolean _
                                           , ByVal p_Bemassung As Boolean _
                                           , Optional ByVal p_BemassungsArt As BemassungsArtenDachzeichnung = Nothing)
        Dim positionen As List(Of Galnelio.Dachzeichnung.enumDisturbObjektType) = Nothing

        If p_arrItempunkte Is Nothing Then Return
        If p_arrItemNamen IsNot Nothing Then
            positionen = New List(Of Galnelio.Dachzeichnung.enumDisturbObjektType)(New Galnelio.Dachzeichnung.enumDisturbObjektType(p_arrItemNamen.Count - 1) {})
        End If
        drucke_Dachzeichnung_Items_Spezial(p_startPT, p_arrDachpunkte, p_arrItempunkte, p_arrItemNamen, positionen, p_arrItemBild, p_SolidBrushItemFill, p_PenItemBorder, p_faktor, p_checkSchnittmenge, p_Bemassung, p_BemassungsArt)
    End Sub

    ''' <summary>
    ''' Die Module in den Farben ihrer Stränge, mit ihren Bezeichnungen: die Farbe und die
    ''' Bezeichnung am Index i gehören zum Modul i (wie getStrangverschaltungStrangFarben und
    ''' getStrangverschaltungModulbezeichnungen sie liefern).
    ''' </summary>
    Private Sub drucke_Dachzeichnung_ItemsDerStrangverschaltung(ByVal p_startPT As PointF, ByVal p_arrDachpunkte As PointF(), ByVal p_arrItempunkte As Drawing2D.GraphicsPath(), ByVal p_Farben As List(Of Color), ByVal p_Bezeichnungen As List(Of String), ByVal p_faktor As Single, ByVal p_checkSchnittmenge As Boolean)
        Dim bezeichnung As String

        If p_arrItempunkte Is Nothing OrElse p_Farben Is Nothing Then Return
        For i As Integer = 0 To Math.Min(p_arrItempunkte.Length, p_Farben.Count) - 1
            bezeichnung = String.Empty
            If p_Bezeichnungen IsNot Nothing AndAlso i < p_Bezeichnungen.Count Then bezeichnung = p_Bezeichnungen(i)
            drucke_Dachzeichnung_ItemsDerStrangverschaltung(p_startPT, p_arrDachpunkte, New Drawing2D.GraphicsPath() {p_arrItempunkte(i)}, p_Farben(i), p_faktor, p_checkSchnittmenge, bezeichnung, False)
        Next
    End Sub

    ''' <summary>
    ''' Die Farben der Zeichnungsteile im Ausdruck (Farbe_*) und im Schwarzweißdruck (FarbeSW_*): die
    ''' Druckfarben der Dachzeichnung aus Style.Color.Roof (ihr Farb- und ihr S/W-Satz).
    ''' </summary>
    Private Shared Function Farbe_Sparren() As Color
        Return Global.Style.Color.Roof.getRoofRafterBackColor()
    End Function

    Private Shared Function Farbe_FlachdachRand() As Color
        Return Global.Style.Color.Roof.getFlatroofBorderColor()
    End Function

    Private Shared Function Farbe_ModulFeld() As Color
        Return Global.Style.Color.Roof.getRoofModulFeldBackColor()
    End Function

    Private Shared Function Farbe_ModulRand() As Color
        Return Global.Style.Color.Roof.getRoofModulBorderColor()
    End Function

    Private Shared Function Farbe_Modul() As Color
        Return Global.Style.Color.Roof.getRoofModulBackColor()
    End Function

    Private Shared Function Farbe_Stoerobjekt() As Color
        Return Global.Style.Color.Roof.getRoofDisturbBackColor()
    End Function

    Private Shared Function Farbe_StoerobjektRand() As Color
        Return Global.Style.Color.Roof.getRoofDisturbBorderColor()
    End Function

    Private Shared Function Farbe_DachhakenpositionGesetzt() As Color
        Return Global.Style.Color.Roof.getRoofDachhackenBackColor()
    End Function

    Private Shared Function Farbe_Schiene() As Color
        Return Global.Style.Color.Roof.getRoofSchieneBackColor()
    End Function

    Private Shared Function Farbe_SchieneRand() As Color
        Return Global.Style.Color.Roof.getRoofSchieneRandBorderColor()
    End Function

    Private Shared Function Farbe_QuerSchiene() As Color
        Return Global.Style.Color.Roof.getRoofQuerSchieneColor()
    End Function

    Private Shared Function Farbe_QuerSchieneRand() As Color
        Return Global.Style.Color.Roof.getRoofQuerSchieneRandColor()
    End Function

    Private Shared Function FarbeSW_DachSchraeg() As Color
        Return Global.Style.Color.Roof.getRoofBackColorSW()
    End Function

    Private Shared Function FarbeSW_DachRand() As Color
        Return Global.Style.Color.Roof.getRoofBorderColorSW()
    End Function

    Private Shared Function FarbeSW_Sparren() As Color
        Return Global.Style.Color.Roof.getRoofSparenBackColorSW()
    End Function

    Private Shared Function FarbeSW_Pfetten() As Color
        Return Global.Style.Color.Roof.getRoofRafterBackColorSW()
    End Function

    Private Shared Function FarbeSW_ModulFeld() As Color
        Return Global.Style.Color.Roof.getRoofModulFeldBackColorSW()
    End Function

    Private Shared Function FarbeSW_ModulRand() As Color
        Return Global.Style.Color.Roof.getRoofModulBorderColorSW()
    End Function

    Private Shared Function FarbeSW_Modul() As Color
        Return Global.Style.Color.Roof.getRoofModulBackColorSW()
    End Function

    Private Shared Function FarbeSW_Stoerobjekt() As Color
        Return Global.Style.Color.Roof.getRoofDisturbBackColorSW()
    End Function

    Private Shared Function FarbeSW_StoerobjektRand() As Color
        Return Global.Style.Color.Roof.getRoofDisturbBorderColorSW()
    End Function

    Private Shared Function FarbeSW_DachhakenpositionGesetzt() As Color
        Return Global.Style.Color.Roof.getRoofDachhackenBackColorSW()
    End Function

    Private Shared Function FarbeSW_Schiene() As Color
        Return Global.Style.Color.Roof.getRoofSchieneColorSW()
    End Function

    Private Shared Function FarbeSW_SchieneRand() As Color
        Return Global.Style.Color.Roof.getRoofSchieneRandColorSW()
    End Function

    Private Shared Function FarbeSW_QuerSchiene() As Color
        Return Global.Style.Color.Roof.getRoofQuerSchieneColorSW()
    End Function

    Private Shared Function FarbeSW_QuerSchieneRand() As Color
        Return Global.Style.Color.Roof.getRoofQuerSchieneRandBorderColorSW()
    End Function

End Class

End Namespace
