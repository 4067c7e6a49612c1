' Draws two overlays onto a printed roof drawing: ballast weight labels for each PV module and
' filled fixing points. Both routines take the same origin, roof outline, scale factor and drawing
' data. Each builds three parallel lists (one GraphicsPath, text and type per item) in metres and
' hands them to drucke_Dachzeichnung_Items_Spezial in a single call. Text is measured with
' Me.Graphics at a font size scaled by p_faktor, and the result is divided by p_faktor again, so
' label boxes are expressed in metres.
Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

#Region "Konstanten und Members"


#End Region

#Region "Dachzeichnung Gewichtsverteilung"

    ''' <summary>
    ''' Walks every PV module and finds its bounding box. It then turns either the four side ballast
    ''' values or the single total into text boxes sized to the printed number, and draws all boxes
    ''' together at the end. p_ddz and its module list are dereferenced without a check, and
    ''' p_faktor is a divisor, so it must not be zero.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_BallastGewichtGegenAbheben(ByVal p_ursprung As System.Drawing.PointF, ByVal p_arrDachpunkte() As System.Drawing.PointF, ByVal p_faktor As Single, ByVal p_ddz As Global.PVscout.Dachzeichnung.DatenDachzeichnung)
        Dim objListeSchwerkraefte As List(Of Drawing.Drawing2D.GraphicsPath)
        Dim objListeTexte As List(Of String)
        Dim arrTypen As List(Of Galnelio.Dachzeichnung.enumDisturbObjektType)

        Dim objSchriftart As Font
        Dim objPathLinks, objPathOben, objPathRechts, objPathUnten, objPathBeschriftung As Drawing.Drawing2D.GraphicsPath
        Dim objSz As SizeF
        Dim modulhoehe_m As Decimal
        Dim i As Integer
        Dim modulbreite_m, xMax_m, yMax_m, xMin_m, yMin_m As Decimal
        Dim objModulPath As Drawing.Drawing2D.GraphicsPath
        Dim pvmodul As Galnelio.Dachzeichnung.Data.PVModul
        Dim ptf As PointF
        Dim szModulText As SizeF
        Dim ptfModulTextMitte, ptfModulTextUnten, ptfModulTextVersetzt As PointF
        Dim strTextUnten, strTextOben, strTextLinks, strTextRechts As String
        Dim szBeschriftung As SizeF
        Dim ptfBeschriftung As PointF
        Dim strTextMitte As String
        Dim lngEnde, j As Integer
        Dim arrPunkte As PointF()
        Dim dblGewicht As Double
        Dim abstand_m As Decimal
        Dim xMitte, yMitte As Single
        Dim ptfModulText As PointF

        abstand_m = 0.4D
        ' Entry k of these three lists always describes the same label, so every Add must happen
        ' on all three together.
        objListeSchwerkraefte = New List(Of Drawing.Drawing2D.GraphicsPath)
        objListeTexte = New List(Of String)
        arrTypen = New List(Of Galnelio.Dachzeichnung.enumDisturbObjektType)

#Region "Ballastwerte"

        ' With an empty module list lngEnde is -1, the loop body never runs, and the guard before
        ' the final call skips drawing.
        lngEnde = p_ddz.ListePVModule.Count - 1
        For i = 0 To lngEnde
            pvmodul = p_ddz.ListePVModule(i)

            objModulPath = New Drawing.Drawing2D.GraphicsPath
            ' The path is built only to read back its PathPoints for the bounding box, and it is
            ' disposed right after.
            objModulPath.AddPolygon(pvmodul.ListeEckpunkteVonLinksUnten_m.ToArray())

            ' Extremes start inverted so the first corner sets all four. For example, corners
            ' (0,0), (1.7,0), (1.7,1), (0,1) give xMin 0, xMax 1.7, yMin 0, yMax 1.
            xMax_m = Decimal.MinValue
            xMin_m = Decimal.MaxValue
            yMax_m = Decimal.MinValue
            yMin_m = Decimal.MaxValue

            arrPunkte = objModulPath.PathPoints
            For j = 0 To arrPunkte.Length - 1
                ptf = arrPunkte(j)
                ' The comparison is done in Single, while the stored extremes stay Decimal for the
                ' width and height arithmetic below.
                If CSng(xMax_m) < ptf.X Then xMax_m = CDec(ptf.X)
                If CSng(xMin_m) > ptf.X Then xMin_m = CDec(ptf.X)
                If CSng(yMax_m) < ptf.Y Then yMax_m = CDec(ptf.Y)
                If CSng(yMin_m) > ptf.Y Then yMin_m = CDec(ptf.Y)
            Next

            objModulPath.Dispose()

            'Breite und Höhe Modul
            modulbreite_m = xMax_m - xMin_m
            modulhoehe_m = yMax_m - yMin_m

            xMitte = CSng((xMax_m + xMin_m) / 2D)
            yMitte = CSng((yMax_m + yMin_m) / 2D)

            objPathBeschriftung = New Drawing.Drawing2D.GraphicsPath
            objPathLinks = New Drawing.Drawing2D.GraphicsPath
            objPathRechts = New Drawing.Drawing2D.GraphicsPath
            objPathOben = New Drawing.Drawing2D.GraphicsPath
            objPathUnten = New Drawing.Drawing2D.GraphicsPath

            ' An em size of 1 × p_faktor divided back by p_faktor makes text roughly one metre
            ' high in drawing units. For example, with p_faktor 50, a measured 120 × 60 becomes
            ' 2.4 × 1.2. A new font is created per module and disposed at the end of the
            ' iteration.
            objSchriftart = New Font(Global.Style.Font.Allgemein.getDefaultFontFamily(), 1.0F * p_faktor, FontStyle.Regular)
            objSz = New SizeF

            ' Modules without ballast data add no label.
            If pvmodul.Ballastierung IsNot Nothing Then

                ' Double.MinValue marks a side as not set. If at least one side is set, the
                ' per-side labels are used; otherwise the single total is shown in the module
                ' centre.
                If pvmodul.Ballastierung.Ballast_Verteilt_Links_kg <> Double.MinValue OrElse pvmodul.Ballastierung.Ballast_Verteilt_Oben_kg <> Double.MinValue OrElse pvmodul.Ballastierung.Ballast_Verteilt_Rechts_kg <> Double.MinValue OrElse pvmodul.Ballastierung.Ballast_Verteilt_Unten_kg <> Double.MinValue Then
                    ptfModulText = New PointF

                    szModulText = Me.Graphics.MeasureString(pvmodul.Ballastierung.Beschriftung, objSchriftart)
                    szModulText = New SizeF(szModulText.Width / p_faktor, szModulText.Height / p_faktor)
                    Dim anzahl As Integer = 1

                    ' All three caption anchors are centred horizontally. "Unten" sits at yMin,
                    ' "Mitte" is centred vertically, and "Versetzt" lies half a text height below
                    ' yMin + height. For yMin 0, height 1 and text height 0.2 this gives 0, 0.4
                    ' and 0.9.
                    ptfModulTextUnten = New PointF(CSng(CDbl(xMin_m) + (CSng(modulbreite_m) - szModulText.Width) * 0.5), CSng(yMin_m))
                    ptfModulTextVersetzt = New PointF(CSng(CDbl(xMin_m) + (CSng(modulbreite_m) - szModulText.Width) * 0.5), CSng(CDbl(yMin_m) + (CDbl(modulhoehe_m) - szModulText.Height * 0.5)))
                    ptfModulTextMitte = New PointF(CSng(CDbl(xMin_m) + (CSng(modulbreite_m) - szModulText.Width) * 0.5), CSng(CDbl(yMin_m) + (CSng(modulhoehe_m) - szModulText.Height) * 0.5))

                    ' Only top set picks Unten, and only bottom set picks Versetzt. When top and
                    ' bottom are both set or both unset, Mitte is picked if left and right are
                    ' both unset, otherwise Versetzt.
                    If pvmodul.Ballastierung.Ballast_Verteilt_Oben_kg <> Double.MinValue AndAlso pvmodul.Ballastierung.Ballast_Verteilt_Unten_kg = Double.MinValue Then
                        ptfModulText = ptfModulTextUnten
                    ElseIf pvmodul.Ballastierung.Ballast_Verteilt_Oben_kg = Double.MinValue AndAlso pvmodul.Ballastierung.Ballast_Verteilt_Unten_kg <> Double.MinValue Then
                        ptfModulText = ptfModulTextVersetzt
                    ElseIf pvmodul.Ballastierung.Ballast_Verteilt_Links_kg = Double.MinValue AndAlso pvmodul.Ballastierung.Ballast_Verteilt_Rechts_kg = Double.MinValue Then
                        ptfModulText = ptfModulTextMitte
                    Else
                        ptfModulText = ptfModulTextVersetzt
                    End If

                    ' The > 0 test drops zero, negative and Double.MinValue values. The bottom box
                    ' is widened by 1 %, centred horizontally, and placed with its corner at yMin.
                    ' It is added directly.
                    If pvmodul.Ballastierung.Ballast_Verteilt_Unten_kg > 0 Then
                        dblGewicht = pvmodul.Ballastierung.Ballast_Verteilt_Unten_kg
                        strTextUnten = dblGewicht.ToString()
                        objSz = Me.Graphics.MeasureString(strTextUnten, objSchriftart)
                        objSz = New SizeF(CSng(objSz.Width * 1.01 / p_faktor), objSz.Height / p_faktor)
                        ' For example, a module from x 0 to 1.7 with a 0.5 wide box gives x = 0 +
                        ' (1.7 − 0.5) × 0.5 = 0.6.
                        objPathUnten.AddRectangle(New RectangleF(New PointF(CSng(CDbl(xMin_m) + (CSng(modulbreite_m) - objSz.Width) * 0.5), CSng(yMin_m)), objSz))
                        objListeSchwerkraefte.Add(objPathUnten)
                        objListeTexte.Add(strTextUnten)
                        arrTypen.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.BallastGewichtModul)
                    End If

                    If pvmodul.Ballastierung.Ballast_Verteilt_Oben_kg > 0 Then
                        dblGewicht = pvmodul.Ballastierung.Ballast_Verteilt_Oben_kg
                        strTextOben = dblGewicht.ToString()
                        objSz = Me.Graphics.MeasureString(strTextOben, objSchriftart)
                        objSz = New SizeF(CSng(objSz.Width * 1.01 / p_faktor), objSz.Height / p_faktor)
                        ' y = yMin + height − text height makes the box end exactly at yMax, the
                        ' opposite edge to the bottom label.
                        objPathOben.AddRectangle(New RectangleF(New PointF(CSng(CDbl(xMin_m) + (CSng(modulbreite_m) - objSz.Width) * 0.5), CSng(yMin_m) + (CSng(modulhoehe_m) - objSz.Height)), objSz))
                        ' The box is added only when the measured text has a real area.
                        If objSz.Height > 0 AndAlso objSz.Width > 0 Then
                            objListeSchwerkraefte.Add(objPathOben)
                            objListeTexte.Add(strTextOben)
                            arrTypen.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.BallastGewichtModul)
                        End If
                    End If

                    If pvmodul.Ballastierung.Ballast_Verteilt_Links_kg > 0 Then
                        dblGewicht = pvmodul.Ballastierung.Ballast_Verteilt_Links_kg
                        strTextLinks = dblGewicht.ToString()
                        objSz = Me.Graphics.MeasureString(strTextLinks, objSchriftart)
                        objSz = New SizeF(objSz.Width / p_faktor, objSz.Height / p_faktor)
                        ' The left box is centred on the left edge. For example, xMin 0 and width
                        ' 0.6 put it from −0.3 to 0.3, and it is centred vertically within the
                        ' module.
                        objPathLinks.AddRectangle(New RectangleF(New PointF(CSng(CDbl(xMin_m) - objSz.Width * 0.5), CSng(CDbl(yMin_m) + (CSng(modulhoehe_m) - objSz.Height) * 0.5)), objSz))
                        If objSz.Height > 0 AndAlso objSz.Width > 0 Then
                            objListeSchwerkraefte.Add(objPathLinks)
                            objListeTexte.Add(strTextLinks)
                            arrTypen.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.BallastGewichtModul)
                        End If
                    End If

                    If pvmodul.Ballastierung.Ballast_Verteilt_Rechts_kg > 0 Then
                        dblGewicht = pvmodul.Ballastierung.Ballast_Verteilt_Rechts_kg
                        strTextRechts = dblGewicht.ToString()
                        objSz = Me.Graphics.MeasureString(strTextRechts, objSchriftart)
                        objSz = New SizeF(objSz.Width / p_faktor, objSz.Height / p_faktor)
                        ' The right box mirrors the left one, centred on xMax and vertically
                        ' centred.
                        objPathRechts.AddRectangle(New RectangleF(New PointF(CSng(CDbl(xMax_m) - objSz.Width * 0.5), CSng(CDbl(yMin_m) + (CSng(modulhoehe_m) - objSz.Height) * 0.5)), objSz))
                        If objSz.Height > 0 AndAlso objSz.Width > 0 Then
                            objListeSchwerkraefte.Add(objPathRechts)
                            objListeTexte.Add(strTextRechts)
                            arrTypen.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.BallastGewichtModul)
                        End If
                    End If

                Else

                    ' The total is rounded to one decimal before printing, so 23.456 shows as
                    ' 23.5. Its box sits in the module centre and reuses the objPathOben path
                    ' object.
                    If pvmodul.Ballastierung.Ballast_kg > 0 Then
                        dblGewicht = Math.Round(pvmodul.Ballastierung.Ballast_kg, 1)
                        strTextMitte = dblGewicht.ToString()
                        objSz = Me.Graphics.MeasureString(strTextMitte, objSchriftart)
                        objSz = New SizeF(objSz.Width / p_faktor, objSz.Height / p_faktor)
                        objPathOben.AddRectangle(New RectangleF(New PointF(CSng(CDbl(xMin_m) + (CSng(modulbreite_m) - objSz.Width) * 0.5), CSng(CDbl(yMin_m) + (CSng(modulhoehe_m) - objSz.Height) * 0.5)), objSz))
                        If objSz.Height > 0 AndAlso objSz.Width > 0 Then
                            objListeSchwerkraefte.Add(objPathOben)
                            objListeTexte.Add(strTextMitte)
                            arrTypen.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.BallastGewichtModul)
                        End If
                    End If

                    szBeschriftung = Me.Graphics.MeasureString(pvmodul.Ballastierung.Beschriftung, objSchriftart)
                    szBeschriftung = New SizeF(szBeschriftung.Width / p_faktor, szBeschriftung.Height / p_faktor)
                    ptfBeschriftung = New PointF(CSng(CDbl(xMin_m) + (CSng(modulbreite_m) - szBeschriftung.Width) * 0.5), CSng(yMax_m) + (CSng(modulhoehe_m) - szBeschriftung.Height))
                    objPathBeschriftung.AddRectangle(New RectangleF(ptfBeschriftung, szBeschriftung))

                End If
            End If
            ' The font is disposed per module because a fresh one is created on each pass.
            objSchriftart.Dispose()
        Next
#End Region

#Region "Ballast"

        'zeichne 1mal den Ballast
        If objListeSchwerkraefte IsNot Nothing AndAlso objListeSchwerkraefte.Count > 0 AndAlso objListeTexte IsNot Nothing AndAlso objListeTexte.Count > 0 AndAlso arrTypen IsNot Nothing AndAlso arrTypen.Count > 0 Then
            ' All collected ballast boxes are drawn in one call with a yellow fill, the rail
            ' border pen and no dimensioning.
            drucke_Dachzeichnung_Items_Spezial(p_ursprung, p_arrDachpunkte, objListeSchwerkraefte.ToArray, objListeTexte, arrTypen, Nothing, Brushes.Yellow, Me.m_penSchieneRand, p_faktor, False, False, BemassungsArtenDachzeichnung.Keine, Nothing, Nothing, Nothing)
        End If

#End Region

    End Sub

#End Region

#Region "Dachzeichnung Befestigungspunkte"

    ' Die Seite des Dachhakenrasters: jeder Befestigungspunkt der Dachzeichnung (ListeBefestigungspunkte)
    ' wird mit seinen Eckpunkten in Metern schwarz gefüllt auf das Dach gezeichnet.
    Private Sub drucke_Dachzeichnung_Befestigungspunkte(ByVal p_ursprung As System.Drawing.PointF, ByVal p_arrDachpunkte() As System.Drawing.PointF, ByVal p_faktor As Single, ByVal p_ddz As Global.PVscout.Dachzeichnung.DatenDachzeichnung)
        ' These are the same three parallel lists as in the ballast routine, one entry per fixing
        ' point.
        Dim objListePunkte As New List(Of Drawing.Drawing2D.GraphicsPath)
        Dim objListeTexte As New List(Of String)
        Dim arrTypen As New List(Of Galnelio.Dachzeichnung.enumDisturbObjektType)
        Dim objPath As Drawing.Drawing2D.GraphicsPath

        ' Missing drawing data or a missing point list means nothing is drawn.
        If p_ddz Is Nothing OrElse p_ddz.ListeBefestigungspunkte Is Nothing Then Exit Sub

        For Each punkt As Galnelio.Dachzeichnung.Data.RafterPoint In p_ddz.ListeBefestigungspunkte
            ' Points with fewer than three corners are skipped, since only three or more vertices
            ' enclose an area to fill.
            If punkt Is Nothing OrElse punkt.ListeEckpunkteVonLinksUnten_m Is Nothing OrElse punkt.ListeEckpunkteVonLinksUnten_m.Count < 3 Then Continue For
            objPath = New Drawing.Drawing2D.GraphicsPath
            objPath.AddPolygon(punkt.ListeEckpunkteVonLinksUnten_m.ToArray())
            objListePunkte.Add(objPath)
            ' An empty text and the general type keep the lists aligned, because the points carry
            ' no label.
            objListeTexte.Add("")
            arrTypen.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Allgemein)
        Next

        ' The drawing call happens only if at least one point produced a path.
        If objListePunkte.Count > 0 Then
            drucke_Dachzeichnung_Items_Spezial(p_ursprung, p_arrDachpunkte, objListePunkte.ToArray, objListeTexte, arrTypen, Nothing, Brushes.Black, Me.m_penSchieneRand, p_faktor, False, False, BemassungsArtenDachzeichnung.Keine, Nothing, Nothing, Nothing)
        End If
    End Sub

#End Region

End Class
End Namespace
