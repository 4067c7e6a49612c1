' Draws the PV modules held in m_ListePVModule onto a Graphics supplied by the caller, shifted by
' optional X/Y offsets, so the same layout can be rendered onto targets other than the panel. Both
' methods read the shared module list and the current DachModus of the partial class.
' DrawModuleSchema outputs thin black outlines only in GestellsystemEbene mode.
' DrawModulballastierung works in two passes: it first draws thick coloured frames for every
' module that has ballast, then draws the label and value texts over them. In the ballast data,
' Double.MinValue marks a value as absent, and only positive values are printed.
Imports System.Math
Imports System.Drawing.Drawing2D

''' <summary>
'''     Darstellung der Roof Elements auf dem Panel inkl.
''' </summary>
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Private Member Global"

#End Region

#Region "Subs und Functions"

#Region "Dachelemente Zeichnen"


    ''' <summary>
    ''' Zeichnet die Module z.B. für den Modul Export.
    ''' </summary>
    ''' <param name="p_Graphic">Die Grafik, auf die gezeichnet werden soll</param>
    ''' <param name="p_OffsetX">Optionaler Versatz in X-Richtung</param>
    ''' <param name="p_OffsetY">Optionaler Versatz in Y-Richtung</param>
    Public Sub DrawModuleSchema(ByRef p_Graphic As Graphics, _
                            Optional ByVal p_OffsetX As Integer = 0, _
                            Optional ByVal p_OffsetY As Integer = 0)
        ' The nested checks mean a null or empty list draws nothing and raises no error.
        If m_ListePVModule IsNot Nothing Then
            If m_ListePVModule.Count > 0 Then
                ' The whole outline drawing is limited to this one mode, so any other mode leaves
                ' the graphic untouched.
                If Me.DachModus = enumDachModus.GestellsystemEbene Then

                    For i As Integer = 0 To m_ListePVModule.Count - 1
                        With m_ListePVModule(i)
                            ' CType to Integer rounds to the nearest whole number, with ties going
                            ' to even, rather than truncating. For example, an X of 10.5 with
                            ' offset 0 is drawn at 10, and 11.5 is drawn at 12.
                            p_Graphic.DrawRectangle(New Pen(Brushes.Black, 1), CType(.X + p_OffsetX, Integer), CType(.Y + p_OffsetY, Integer), CType(.Size.Width, Integer), CType(.Size.Height, Integer))
                        End With
                    Next

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeichnet die Ballastierung der Module z.B. für Druck. Schaltet bereits Texte auf Modulebene
    ''' </summary>
    ''' <param name="p_Graphic">Die Grafik, auf die gezeichnet werden soll</param>
    ''' <param name="p_OffsetX">Optionaler Versatz in X-Richtung</param>
    ''' <param name="p_OffsetY">Optionaler Versatz in Y-Richtung</param>
    Public Sub DrawModulballastierung(ByRef p_Graphic As Graphics, _
                            Optional ByVal p_OffsetX As Integer = 0, _
                            Optional ByVal p_OffsetY As Integer = 0)
        ' These are reused for every module in the text pass, and stringSize is reset for each
        ' module.
        Dim stringSize As SizeF
        Dim textSize As SizeF
        Dim drawPoint As PointF
        Dim drawPointMitte As PointF
        Dim drawPointOben As PointF
        Dim drawPointUnten As PointF

        ' The two wiring modes and the side view return early, so neither the frames nor the texts
        ' appear there.
        If DachModus = enumDachModus.Strangverschaltung Then Exit Sub
        If DachModus = enumDachModus.StrangverschaltungVekabelungsEbene Then Exit Sub
        If DachModus = enumDachModus.SeitenAnsicht Then Exit Sub

        If m_ListePVModule IsNot Nothing Then
            If m_ListePVModule.Count > 0 Then
                Dim Pen As SolidBrush
                For i As Integer = 0 To m_ListePVModule.Count - 1
                    ' A module gets a frame only if it has a ballast object with a nonzero Anzahl,
                    ' so a negative Anzahl still draws one.
                    If m_ListePVModule(i).Ballastierung IsNot Nothing AndAlso m_ListePVModule(i).Ballastierung.Anzahl <> 0 Then
                        With m_ListePVModule(i)
                            Pen = New SolidBrush(m_ListePVModule(i).Ballastierung.Color)
                            ' The pen width scales with the view, so a ScaleFactor of 0.5 gives 4
                            ' units. The stroke is centred on the module edge, so part of it falls
                            ' inside the module.
                            p_Graphic.DrawRectangle(New Pen(Pen, 8 * Me.ScaleFactor), CType(.X + p_OffsetX, Integer), CType(.Y + p_OffsetY, Integer), CType(.Size.Width, Integer), CType(.Size.Height, Integer))
                        End With
                    End If
                Next

                ' Running the texts in a second loop puts every label on top of all frames,
                ' including a neighbour's thick frame that overlaps this module.
                For i As Integer = 0 To m_ListePVModule.Count - 1
                    Dim modul = m_ListePVModule(i)
                    With modul
                        ' Unlike the frames, texts require this mode and a ballast object, but
                        ' they do not check Anzahl.
                        If Me.DachModus = enumDachModus.GestellsystemEbene AndAlso .Ballastierung IsNot Nothing Then
                            stringSize = New SizeF

                            ' When all four edge values are absent, only the Lila value is shown
                            ' in the centre and the label is moved to the bottom edge.
                            If .Ballastierung.Rauch = Double.MinValue AndAlso _
                                .Ballastierung.Blau = Double.MinValue AndAlso _
                                .Ballastierung.Orange = Double.MinValue AndAlso _
                                .Ballastierung.Gelb = Double.MinValue Then

                                'Lila Wert anzeigen (mittig)
                                stringSize = MeasureString(p_Graphic, ObjectInString(.Ballastierung.Lila), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor))
                                ' A zero or negative Lila value is hidden, while the label below
                                ' is still drawn.
                                If .Ballastierung.Lila > 0 Then
                                    p_Graphic.DrawString(ObjectInString(.Ballastierung.Lila), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor), Brushes.Black, New PointF(.X + p_OffsetX + (.Size.Width - stringSize.Width) * 0.5, .Y + p_OffsetY + (.Size.Height - stringSize.Height) * 0.5))
                                End If

                                'Beschriftung anzeigen (unten mittig)
                                stringSize = MeasureString(p_Graphic, .Ballastierung.Beschriftung, New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor))
                                ' The bottom-centre y position is Y + offset + (Height −
                                ' textHeight). For example, Y 100 with height 60 and text height
                                ' 20 gives y 140.
                                p_Graphic.DrawString(.Ballastierung.Beschriftung, New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor), Brushes.Black, New PointF(.X + p_OffsetX + (.Size.Width - stringSize.Width) * 0.5, .Y + p_OffsetY + (.Size.Height - stringSize.Height)))
                            Else
                                drawPoint = New PointF

                                ' All three candidate positions share the x centring and differ
                                ' only in y, based on the label's own measured size.
                                textSize = MeasureString(p_Graphic, .Ballastierung.Beschriftung, New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor))
                                drawPointOben = New PointF(.X + p_OffsetX + (.Size.Width - textSize.Width) * 0.5, .Y + p_OffsetY)
                                drawPointUnten = New PointF(.X + p_OffsetX + (.Size.Width - textSize.Width) * 0.5, .Y + p_OffsetY + (.Size.Height - textSize.Height))
                                drawPointMitte = New PointF(.X + p_OffsetX + (.Size.Width - textSize.Width) * 0.5, .Y + p_OffsetY + (.Size.Height - textSize.Height) * 0.5)

                                'Beschriftung dort anzeigen, wo kein Wert steht
                                If .Ballastierung.Blau <> Double.MinValue AndAlso .Ballastierung.Gelb = Double.MinValue Then
                                    ' Blau occupies the top edge, so the label moves to the
                                    ' bottom. "Present" means not MinValue, even if the value is
                                    ' zero or negative and therefore never printed.
                                    drawPoint = drawPointUnten
                                ElseIf .Ballastierung.Blau = Double.MinValue AndAlso .Ballastierung.Gelb <> Double.MinValue Then
                                    ' Gelb occupies the bottom edge, so the label goes to the top.
                                    drawPoint = drawPointOben
                                Else
                                    ' With both values present or both absent, the label sits in
                                    ' the centre.
                                    drawPoint = drawPointMitte
                                End If

                                p_Graphic.DrawString(.Ballastierung.Beschriftung, New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor), Brushes.Black, drawPoint)

#Region "PositiveWerte"

                                'Positiven Gelben Wert anzeigen (unten mittig)
                                If .Ballastierung.Gelb > 0 Then
                                    stringSize = MeasureString(p_Graphic, ObjectInString(.Ballastierung.Gelb), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor))
                                    ' The white box is filled before the number is drawn, so the
                                    ' frame and any label beneath it do not show through the
                                    ' digits.
                                    p_Graphic.FillRectangle(Brushes.White, CSng(.X + p_OffsetX + (.Size.Width - stringSize.Width) * 0.5), .Y + p_OffsetY + (.Size.Height - stringSize.Height), stringSize.Width, stringSize.Height)
                                    p_Graphic.DrawString(ObjectInString(.Ballastierung.Gelb), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor), Brushes.Black, New PointF(.X + p_OffsetX + (.Size.Width - stringSize.Width) * 0.5, .Y + p_OffsetY + (.Size.Height - stringSize.Height)))
                                End If

                                'Positiven Blauen Wert anzeigen (oben mittig)
                                If .Ballastierung.Blau > 0 Then
                                    stringSize = MeasureString(p_Graphic, ObjectInString(.Ballastierung.Blau), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor))
                                    ' The number is placed at the top centre, flush with the
                                    ' module's upper edge.
                                    p_Graphic.FillRectangle(Brushes.White, CSng(.X + p_OffsetX + (.Size.Width - stringSize.Width) * 0.5), .Y + p_OffsetY, stringSize.Width, stringSize.Height)
                                    p_Graphic.DrawString(ObjectInString(.Ballastierung.Blau), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor), Brushes.Black, New PointF(.X + p_OffsetX + (.Size.Width - stringSize.Width) * 0.5, .Y + p_OffsetY))
                                End If

                                'Positiven Rauch Wert anzeigen (links mittig)
                                If .Ballastierung.Rauch > 0 Then
                                    stringSize = MeasureString(p_Graphic, ObjectInString(.Ballastierung.Rauch), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor))
                                    ' The number is centred on the left edge, so half of it lies
                                    ' outside the module. For example, X 200 with text width 30
                                    ' gives x 185.
                                    p_Graphic.FillRectangle(Brushes.White, CSng(.X + p_OffsetX - stringSize.Width * 0.5), CSng(.Y + p_OffsetY + (.Size.Height - stringSize.Height) * 0.5), stringSize.Width, stringSize.Height)
                                    p_Graphic.DrawString(ObjectInString(.Ballastierung.Rauch), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor), Brushes.Black, New PointF(.X + p_OffsetX - stringSize.Width * 0.5, .Y + p_OffsetY + (.Size.Height - stringSize.Height) * 0.5))
                                End If

                                'Positiven Orange Wert anzeigen (rechts mittig)
                                If .Ballastierung.Orange > 0 Then
                                    stringSize = MeasureString(p_Graphic, ObjectInString(.Ballastierung.Orange), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor))
                                    ' The number is centred on the right edge at X + Width −
                                    ' textWidth/2. For example, X 200, width 100 and text width 30
                                    ' give x 285.
                                    p_Graphic.FillRectangle(Brushes.White, CSng(.X + p_OffsetX + (.Size.Width - stringSize.Width * 0.5)), CSng(.Y + p_OffsetY + (.Size.Height - stringSize.Height) * 0.5), stringSize.Width, stringSize.Height)
                                    p_Graphic.DrawString(ObjectInString(.Ballastierung.Orange), New Font(FontFamily.GenericMonospace, 20 * Me.ScaleFactor), Brushes.Black, New PointF(.X + p_OffsetX + (.Size.Width - stringSize.Width * 0.5), .Y + p_OffsetY + (.Size.Height - stringSize.Height) * 0.5))
                                End If
#End Region
                            End If
                        End If
                    End With
                Next
            End If
        End If
    End Sub
#End Region
#End Region

End Class
