' Collects the private names through which painting, legend, marker and mouse code read the
' chart's settings, mostly read-only wrappers that each return one m_ field, plus write paths that
' store per-series settings keyed by series number. Setting changes never paint directly:
' ForceDraw, draw, berechneBenoetigtenPlatz and SetDiagrammValue only call Invalidate, so the work
' happens in the next paint pass. Per-series tables are created on first write, so readers must
' accept a missing table. zeichneFlaechen fills one segment under a curve, and xGetBitmap takes a
' snapshot of the control.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Galnelio.Controls.Diagramm

    ''' <summary>
    ''' Die Namen, unter denen das Zeichnen (DoPaint, Legende, Marker, Maus) die Einstellungen des
    ''' Diagramms liest, und die Schreibwege der Datenreihen-Eigenschaften. Jeder Name liest das
    ''' Feld, das die Eigenschaft im Designer setzt.
    ''' </summary>
    Partial Public Class Diagramm

#Region "Neu zeichnen"

        ''' <summary>
        ''' Lässt das Diagramm neu zeichnen; wie die addOrSet-Methoden über Invalidate, so dass
        ''' mehrere Änderungen nacheinander ein Neuzeichnen kosten.
        ''' </summary>
        Private Shared Sub ForceDraw(ByVal p_Diagramm As Diagramm)
            ' Invalidate queues a paint instead of drawing now, so a burst of setter calls is
            ' painted once, after all of them have run.
            p_Diagramm.Invalidate()
        End Sub

        ''' <summary>
        ''' Instance form of ForceDraw.
        ''' </summary>
        Private Sub draw()
            Me.Invalidate()
        End Sub

        ''' <summary>
        ''' Die Abmessungen von Achsen und Legende rechnet DoPaint aus den Daten; neue Punkte
        ''' lassen also neu zeichnen.
        ''' </summary>
        Private Sub berechneBenoetigtenPlatz()
            ' No sizes are stored here; the next paint recomputes them from the current data.
            Me.Invalidate()
        End Sub

        ''' <summary>
        ''' Schreibt den Wert einer Datenreihe (Schlüssel p_Key) in ihre Tabelle, legt die Tabelle beim
        ''' ersten Wert an und zeichnet neu.
        ''' </summary>
        Private Shared Sub SetDiagrammValue(ByVal p_Diagramm As Diagramm, ByRef r_Tabelle As Hashtable, ByVal p_Key As Integer, ByVal p_Wert As Object)
            ' Lazy creation: a series table stays Nothing until its first value, so readers such
            ' as zeichneFlaechen must check for a missing table. ByRef is what lets the new table
            ' reach the caller's field; passed ByVal, it would be lost after the call.
            If r_Tabelle Is Nothing Then
                r_Tabelle = New Hashtable
            End If
            ' Assigning through the indexer adds a new key or overwrites the old value, so setting
            ' series 3 twice keeps only the second value.
            r_Tabelle(p_Key) = p_Wert
            ' Repaints even when the value did not change.
            ForceDraw(p_Diagramm)
        End Sub

        Private Shared Sub ChangeLanguage(ByVal p_Diagramm As Diagramm)
            ' Shared wrapper, so code holding only a Diagramm reference can retranslate it;
            ' setLanguage does the work.
            p_Diagramm.setLanguage()
        End Sub

#End Region

#Region "Datenreihen schreiben"

        ''' <summary>
        ''' The colour arrives as a packed RGB integer, not a Color, and is passed on unconverted.
        ''' </summary>
        Private Sub OverrideDatenreiheFarbe(ByVal p_Key As Integer, ByVal p_FarbeAsRGB As Integer)
            addOrSetDatareihe(p_Key, p_FarbeAsRGB)
        End Sub

        ''' <summary>
        ''' The colour, type and axis writers all call addOrSetDatareihe; only the argument type
        ''' differs between the three calls.
        ''' </summary>
        Private Sub OverrideDatenreiheTyp(ByVal p_Key As Integer, ByVal p_Typ As DiagrammTypen)
            addOrSetDatareihe(p_Key, p_Typ)
        End Sub

        Private Sub OverrideDatenreiheZuWelcherYAchse(ByVal p_Key As Integer, ByVal p_ZuWelcherYAchse As ZuWelcherYAchse)
            addOrSetDatareihe(p_Key, p_ZuWelcherYAchse)
        End Sub

        ''' <summary>
        ''' The Override methods are thin forwarders; the work happens in the addOrSet method each
        ''' one calls.
        ''' </summary>
        Private Sub OverrideMarker(ByVal p_Key As Integer, ByVal p_Marker As enumMarker)
            addOrSetMarker(p_Key, p_Marker)
        End Sub

        Private Sub OverrideMarkerColor(ByVal p_Key As Integer, ByVal p_MarkerColor As Color)
            addOrSetMarkerColor(p_Key, p_MarkerColor)
        End Sub

        Private Sub OverrideMarkerInterval(ByVal p_Key As Integer, ByVal p_MarkerInterval As Integer)
            addOrSetMarkerInterval(p_Key, p_MarkerInterval)
        End Sub

        Private Sub OverrideDatenreiheLegendTitle(ByVal p_Key As Integer, ByVal p_LegendTitle As String)
            addOrSetLegendTitle(p_Key, p_LegendTitle)
        End Sub

        Private Sub OverrideStuetzstellenLinienVisible(ByVal p_Key As Integer, ByVal p_Visible As Boolean)
            addOrSetStuetzstellenVisible(p_Key, p_Visible)
        End Sub

        Private Sub OverrideStuetzstellenLinienColor(ByVal p_Key As Integer, ByVal p_Color As Color)
            addOrSetStuetzstellenColor(p_Key, p_Color)
        End Sub

        Private Sub OverrideStuetzstellenLinienWidth(ByVal p_Key As Integer, ByVal p_Width As Integer)
            addOrSetStuetzstellenWidth(p_Key, p_Width)
        End Sub

        Private Sub OverrideStuetzstellenLinienInterval(ByVal p_Key As Integer, ByVal p_Interval As Integer)
            addOrSetStuetzstellenInterval(p_Key, p_Interval)
        End Sub

        Private Sub OverrideStuetzstellenLinienBorderSytle(ByVal p_Key As Integer, ByVal p_BorderStyle As DashStyle)
            addOrSetStuetzstellenInterval(p_Key, p_BorderStyle)
        End Sub

        Private Sub OverrideFlaecheFuellen(ByVal p_Key As Integer, ByVal p_Visible As Boolean)
            ' Only the on/off flag passes here; the fill colour and the transparency have their
            ' own writers below.
            addOrSetStuetzstellenFlaecheFuellen(p_Key, p_Visible)
        End Sub

        Private Sub OverrideFlaecheFuellenFarbe(ByVal p_Key As Integer, ByVal p_Color As Color)
            addOrSetStuetzstellenFlaecheFuellenFarbe(p_Key, p_Color)
        End Sub

        Private Sub OverrideZIndex(ByVal p_Key As Integer, ByVal p_ZIndex As Integer)
            addOrSetZIndex(p_Key, p_ZIndex)
        End Sub

        Private Sub OverrideFlaecheFuellenTransparenz(ByVal p_Key As Integer, ByVal p_Transparenz As Integer)
            ' The fill painter clamps the transparency it reads to 0..255, so out-of-range input
            ' does not throw there.
            addOrSetFlaecheFuellenTransparenz(p_Key, p_Transparenz)
        End Sub

        Private Sub OverrideZeichneNurMarker(ByVal p_Key As Integer, ByVal p_ZeichneNurMarker As Integer)
            addOrSetZeichneNurMarker(p_Key, p_ZeichneNurMarker)
        End Sub

#End Region

#Region "Achsen und Gitter"

        ''' <summary>
        ''' Whole control size in pixels, margins included.
        ''' </summary>
        Private ReadOnly Property DiagrammBreite() As Integer
            Get
                Return Me.Width
            End Get
        End Property

        Private ReadOnly Property DiagrammHoehe() As Integer
            Get
                Return Me.Height
            End Get
        End Property

        Private ReadOnly Property Rand() As Integer
            Get
                Return m_OffsetZumRand
            End Get
        End Property

        Private ReadOnly Property TextAbstand() As Integer
            Get
                Return m_AbstandAchseWerte
            End Get
        End Property

        ''' <summary>
        ''' The axis limits are Decimal, so scale arithmetic keeps exact decimal steps such as 0.1.
        ''' </summary>
        Private ReadOnly Property XMin() As Decimal
            Get
                Return m_XAchseMinimum
            End Get
        End Property

        Private ReadOnly Property XMax() As Decimal
            Get
                Return m_XAchseMaximum
            End Get
        End Property

        Private ReadOnly Property Y1Min() As Decimal
            Get
                Return m_Y1AchseMinimum
            End Get
        End Property

        Private ReadOnly Property Y1Max() As Decimal
            Get
                Return m_Y1AchseMaximum
            End Get
        End Property

        Private ReadOnly Property Y2Min() As Decimal
            Get
                Return m_Y2AchseMinimum
            End Get
        End Property

        Private ReadOnly Property Y2Max() As Decimal
            Get
                Return m_Y2AchseMaximum
            End Get
        End Property

        Private ReadOnly Property XFormat() As String
            Get
                Return m_XAchseFormatString
            End Get
        End Property

        Private ReadOnly Property Y1Format() As String
            Get
                Return m_Y1AchseFormatString
            End Get
        End Property

        Private ReadOnly Property Y2Format() As String
            Get
                Return m_Y2AchseFormatString
            End Get
        End Property

        ''' <summary>
        ''' Das Format der x-Koordinate, die ein Mausklick zeigt.
        ''' </summary>
        Private ReadOnly Property NumberFormat() As String
            Get
                ' Same string as XFormat, so the mouse readout and the x-axis labels share one
                ' format.
                Return m_XAchseFormatString
            End Get
        End Property

        ''' <summary>
        ''' Same string as Y1Format.
        ''' </summary>
        Private ReadOnly Property NumberFormatY1() As String
            Get
                Return m_Y1AchseFormatString
            End Get
        End Property

        ''' <summary>
        ''' Same string as Y2Format.
        ''' </summary>
        Private ReadOnly Property NumberFormatY2() As String
            Get
                Return m_Y2AchseFormatString
            End Get
        End Property

        ''' <summary>
        ''' Das Format des y-Werts, den ein Klick mit der linken Taste zeigt (y1-Achse).
        ''' </summary>
        Private ReadOnly Property X_Pos() As String
            Get
                Return m_Y1AchseFormatString
            End Get
        End Property

        ''' <summary>
        ''' Das Format des y-Werts, den ein Klick mit der rechten Taste zeigt (y2-Achse).
        ''' </summary>
        Private ReadOnly Property Y2_Pos() As String
            Get
                Return m_Y2AchseFormatString
            End Get
        End Property

        Private ReadOnly Property XSchritte() As Integer
            Get
                Return m_XAchseAnzahlStriche
            End Get
        End Property

        Private ReadOnly Property Y1Schritte() As Integer
            Get
                Return m_Y1AchseAnzahlStriche
            End Get
        End Property

        ''' <summary>
        ''' Die y2-Achse hat keine eigene Strichzahl: ihre Striche liegen auf den Gitterlinien der
        ''' y1-Achse.
        ''' </summary>
        Private ReadOnly Property Y2Schritte() As Integer
            Get
                Return m_Y1AchseAnzahlStriche
            End Get
        End Property

        Private ReadOnly Property XAchsenTitel() As String
            Get
                Return m_XAchseName
            End Get
        End Property

        Private ReadOnly Property Y1AchsenTitel() As String
            Get
                Return m_Y1AchseName
            End Get
        End Property

        Private ReadOnly Property Y2AchsenTitel() As String
            Get
                Return m_Y2AchseName
            End Get
        End Property

        Private ReadOnly Property WerteFont() As Font
            Get
                Return m_FontAchsenbeschriftungWerte
            End Get
        End Property

        Private ReadOnly Property WerteFarbe() As Color
            Get
                Return m_AchsenbeschriftungWerteFarbe
            End Get
        End Property

        Private ReadOnly Property AchsenTitelFont() As Font
            Get
                Return m_FontAchsenbeschriftungName
            End Get
        End Property

        Private ReadOnly Property AchsenTitelFarbe() As Color
            Get
                Return m_AchsenbeschriftungNameFarbe
            End Get
        End Property

        Private ReadOnly Property AchsenAnzeigen() As Boolean
            Get
                Return m_AchsenZeichnen
            End Get
        End Property

        Private ReadOnly Property AchsenFarbe() As Color
            Get
                Return m_AchsenPenColor
            End Get
        End Property

        Private ReadOnly Property AchsenBreite() As Single
            Get
                Return m_AchsenPenWidth
            End Get
        End Property

        ''' <summary>
        ''' Ob auch der erste Wert (die Null) einer Achse beschriftet wird.
        ''' </summary>
        Private ReadOnly Property NullwertBeschriften() As Boolean
            Get
                Return m_ErstenWertDerAchsenZeichnen
            End Get
        End Property

        Private ReadOnly Property GitterAnzeigen() As Boolean
            Get
                Return m_GitternetzlinienZeichnen
            End Get
        End Property

        Private ReadOnly Property GitterFarbe() As Color
            Get
                Return m_GitternetzlinienPenColor
            End Get
        End Property

        Private ReadOnly Property GitterBreite() As Single
            Get
                Return m_GitternetzlinienPenWidth
            End Get
        End Property

        Private ReadOnly Property GitterStil() As DashStyle
            Get
                Return m_GitternetzlinienDashStyle
            End Get
        End Property

        ''' <summary>
        ''' Die Nulllinien sind das Ursprungskreuz.
        ''' </summary>
        Private ReadOnly Property NulllinienAnzeigen() As Boolean
            Get
                Return m_UrsprungskreuzZeichnen
            End Get
        End Property

        Private ReadOnly Property NulllinienFarbe() As Color
            Get
                Return m_ursprungsKreuzFarbe
            End Get
        End Property

        Private ReadOnly Property NulllinienStil() As DashStyle
            Get
                Return m_ursprungsKreuzLienenArt
            End Get
        End Property

        ''' <summary>
        ''' Die Hilfslinien zeichnet ein Mausklick.
        ''' </summary>
        Private ReadOnly Property HilfslinienFarbe() As Color
            Get
                Return m_HilfsLinienKlickFarbe
            End Get
        End Property

        Private ReadOnly Property HilfslinienBreite() As Integer
            Get
                Return m_HilfsLinienKlickDicke
            End Get
        End Property

        Private ReadOnly Property HilfslinienStil() As DashStyle
            Get
                Return m_HilfsLinienKlickArt
            End Get
        End Property

        Private ReadOnly Property AnzahlDatenreihenY1() As Integer
            Get
                ' Calls the counter on each read rather than storing a count.
                Return getAnzahlKennlinienAnY1Achse()
            End Get
        End Property

        Private ReadOnly Property AnzahlDatenreihenY2() As Integer
            Get
                Return getAnzahlKennlinienAnY2Achse()
            End Get
        End Property

        ''' <summary>
        ''' Die Reihen mit Punkten an der y2-Achse; ohne sie zeigt die rechte Maustaste nichts.
        ''' </summary>
        Private ReadOnly Property anzahlYKoordinaten() As Integer
            Get
                Return getAnzahlKennlinienAnY2Achse()
            End Get
        End Property

        ''' <summary>
        ''' Die Zellen der x-Achse, in die Balkendiagramme ihre Werte stellen: so viele, wie die
        ''' längste Datenreihe Punkte hat; ohne Balkenreihe keine (0).
        ''' </summary>
        Private ReadOnly Property AnzahlXZellen() As Integer
            Get
                ' Starts at 0, so missing arrays contribute nothing.
                Dim anzahl As Integer = 0
                ' The early return makes the cell count 0 whenever no bar series exists, even if
                ' other series hold points.
                If getAnzahlBalkendiagramme() = 0 Then
                    Return 0
                End If
                ' Exactly these five point arrays are scanned, whatever chart type each series
                ' has. For example, lengths 4, Nothing, 9, 2 and Nothing give 9 cells.
                For Each punkte As PointF() In New PointF()() {m_Datenreihe1Punkte, m_Datenreihe2Punkte, m_Datenreihe3Punkte, m_Datenreihe4Punkte, m_Datenreihe5Punkte}
                    ' A series without points is Nothing and is skipped instead of read.
                    If punkte IsNot Nothing Then
                        anzahl = Math.Max(anzahl, punkte.Length)
                    End If
                Next
                Return anzahl
            End Get
        End Property

        Private Function ErmittleDatenreihen(ByVal p_Anzahl As Integer) As Integer()
            ' Forwards the series count to getReihenfolge.
            Return getReihenfolge(p_Anzahl)
        End Function

        ''' <summary>
        ''' Reading returns m_LastError directly while writing goes through setError, so reads and
        ''' writes take different paths.
        ''' </summary>
        Private Property Fehlerstatus() As Errors
            Get
                Return m_LastError
            End Get
            Set(ByVal value As Errors)
                setError(value)
            End Set
        End Property

#End Region

#Region "Marker"

        ''' <summary>
        ''' Durchmesser des Kreis-Markers.
        ''' </summary>
        Private ReadOnly Property Marker_Breite() As Integer
            Get
                ' Example: a radius of 5 gives a circle 10 pixels wide.
                Return 2 * m_MarkerRadiusKreis
            End Get
        End Property

        ''' <summary>
        ''' Kantenlänge des Quadrat-Markers (MarkerOffsetRechteck ist die halbe Weite).
        ''' </summary>
        Private ReadOnly Property Marker_Groesse() As Integer
            Get
                ' Example: an offset of 4 gives an 8-pixel square.
                Return 2 * m_MarkerOffsetRechteck
            End Get
        End Property

        ''' <summary>
        ''' Die halbe Länge der Strich- und Kreuz-Marker.
        ''' </summary>
        Private ReadOnly Property Marker_HalbeGroesse() As Integer
            Get
                ' Unlike the two sizes above, this value is not doubled.
                Return m_MarkerOffsetStrich
            End Get
        End Property

#End Region

#Region "Legende"

        Private ReadOnly Property LegendeAnzeigen() As Boolean
            Get
                Return m_LegendeVisible
            End Get
        End Property

        Private ReadOnly Property LegendeHorizontal() As Boolean
            Get
                ' Inverts the stored flag, so a False m_LegendeAusrichtungVertikal means a
                ' horizontal legend.
                Return Not m_LegendeAusrichtungVertikal
            End Get
        End Property

        Private ReadOnly Property LegendeFreiPositionieren() As Boolean
            Get
                Return m_LegendePositionFrei
            End Get
        End Property

        Private ReadOnly Property LegendeLocation() As Point
            Get
                Return m_LegendePosition
            End Get
        End Property

        Private ReadOnly Property LegendeRahmen() As Boolean
            Get
                Return m_LegendeBorderVisible
            End Get
        End Property

        Private ReadOnly Property LegendeRahmenFarbe() As Color
            Get
                Return m_LegendeBorderColor
            End Get
        End Property

        Private ReadOnly Property LegendeRahmenBreite() As Decimal
            Get
                Return m_LegendeBorderWidth
            End Get
        End Property

        Private ReadOnly Property LegendeAbstandX() As Decimal
            Get
                Return m_LegendTitleXOffset
            End Get
        End Property

        Private ReadOnly Property LegendeAbstandY() As Decimal
            Get
                Return m_LegendTitleYOffset
            End Get
        End Property

        ''' <summary>
        ''' Die Länge der Linie, die vor dem Titel einer Reihe steht.
        ''' </summary>
        Private ReadOnly Property LegendeLinienLaenge() As Decimal
            Get
                Return m_LegendeLinienWidth
            End Get
        End Property

        Private ReadOnly Property legendeFont() As Font
            Get
                Return m_LegendTitleFont
            End Get
        End Property

        ''' <summary>
        ''' Die Schrift, mit der die Größe der Legende gemessen wird: die der Legendentitel.
        ''' </summary>
        Private ReadOnly Property SchriftartGlobal() As Font
            Get
                Return m_LegendTitleFont
            End Get
        End Property

        Private ReadOnly Property LegenTitelFarbe() As Color
            Get
                Return m_LegendTitleFontColor
            End Get
        End Property

        Private ReadOnly Property getObererRandLegende() As Decimal
            Get
                ' Same field as LegendeAbstandY, so these two values cannot differ.
                Return m_LegendTitleYOffset
            End Get
        End Property

        Private ReadOnly Property getLinkerRandLegende() As Decimal
            Get
                ' Same field as LegendeAbstandX.
                Return m_LegendTitleXOffset
            End Get
        End Property

        ''' <summary>
        ''' Die Breite, die der Rahmen der Legende braucht; ohne Rahmen 0.
        ''' </summary>
        Private Function getBreiteLegendenrahmen() As Decimal
            ' Example: with a width of 2, a visible border gives 2 and a hidden border gives 0.
            If m_LegendeBorderVisible Then
                Return m_LegendeBorderWidth
            End If
            Return 0D
        End Function

        Private Function BerechneLegendenGroesse(ByVal p_Reihen() As Integer) As SizeF
            ' p_Reihen decides which series are measured; getSizeLegend does the measuring.
            Return getSizeLegend(p_Reihen)
        End Function

#End Region

#Region "Zeichnen"

        Private ReadOnly Property MultiLanguage() As Boolean
            Get
                Return m_multiLingual
            End Get
        End Property

        ''' <summary>
        ''' Kein Ersatz veralteter Texte bekannt: der Text bleibt, wie er ist.
        ''' </summary>
        Private Shared Function ReplaceDepricatedStrings(ByVal p_Text As String) As String
            ' Returns p_Text unchanged, Nothing included.
            Return p_Text
        End Function

        Private Sub ZeichneText(ByVal g As Graphics, ByVal p_Text As String, ByVal p_Font As Font, ByVal p_Brush As SolidBrush, ByVal p_Rect As Rectangle, ByVal p_Format As StringFormat)
            ' Every text drawn here goes through MultiLingualDrawString with the caller's
            ' rectangle and format.
            MultiLingualDrawString(g, p_Text, p_Font, p_Brush, p_Rect, p_Format)
        End Sub

        ''' <summary>
        ''' Füllt die Fläche unter dem Abschnitt von Punkt p-1 zu Punkt p bis zur x-Achse mit der
        ''' Füllfarbe der Reihe, so durchsichtig, wie ihre Transparenz (0..255) sagt.
        ''' </summary>
        Private Sub zeichneFlaechen(ByVal g As Graphics, ByVal p_Reihe As Integer, ByVal p_Punkte As PointF(), ByVal p As Integer, ByVal p_xUrsprung As Integer, ByVal p_yUrsprung As Integer, ByVal p_faktorX As Decimal, ByVal p_faktorY As Decimal)
            ' Defaults to opaque black when no fill colour is stored for the series.
            Dim farbe As Color = Color.Black
            Dim alpha As Integer = 255
            ' The table and the entry for the series may both be missing, because tables are
            ' created on first write, so each is checked before it is read.
            If m_FlaecheFuellenFarbe IsNot Nothing AndAlso m_FlaecheFuellenFarbe(p_Reihe) IsNot Nothing Then
                farbe = CType(m_FlaecheFuellenFarbe(p_Reihe), Color)
            End If
            If m_FlaecheFuellenTransparenz IsNot Nothing AndAlso m_FlaecheFuellenTransparenz(p_Reihe) IsNot Nothing Then
                ' Clamped because Color.FromArgb throws for an alpha outside 0..255: 300 becomes
                ' 255 and -10 becomes 0.
                alpha = Math.Max(0, Math.Min(255, CInt(m_FlaecheFuellenTransparenz(p_Reihe))))
            End If
            ' Requires p >= 1, since point p - 1 is read. Screen x is the origin plus data x times
            ' the factor; with origin 50, factor 2 and x 10 the result is 70.
            Dim x1 As Single = CSng(p_xUrsprung + p_Punkte(p - 1).X * p_faktorX)
            Dim x2 As Single = CSng(p_xUrsprung + p_Punkte(p).X * p_faktorX)
            ' Screen y grows downward, so data y is subtracted from the origin: origin 200, factor
            ' 3 and y 20 give 140, which is 60 pixels above the axis.
            Dim y1 As Single = CSng(p_yUrsprung - p_Punkte(p - 1).Y * p_faktorY)
            Dim y2 As Single = CSng(p_yUrsprung - p_Punkte(p).Y * p_faktorY)
            ' Using disposes the brush after its one fill, so no brush stays open per segment.
            Using pinsel As New SolidBrush(Color.FromArgb(alpha, farbe))
                ' The polygon runs from the axis up to point p-1, across to point p and back down
                ' to the axis; a negative y puts that corner below the axis, so the fill lies
                ' below it there.
                g.FillPolygon(pinsel, New PointF() {New PointF(x1, p_yUrsprung), New PointF(x1, y1), New PointF(x2, y2), New PointF(x2, p_yUrsprung)})
            End Using
        End Sub

#End Region

#Region "Maus und Tastatur"

        Private m_CanDrag As Boolean

        ''' <summary>
        ''' Ob das Diagramm Maus und Tastatur annimmt (Koordinaten zeigen, kopieren).
        ''' </summary>
        <Browsable(True)>
        <Category("Diagramm Eigenschaften")>
        <DefaultValue(GetType(Boolean), "True")>
        <Description("Reagiert das Diagramm auf Maus und Tastatur")>
        Public Property CanDrag() As Boolean
            Get
                Return m_CanDrag
            End Get
            Set(ByVal value As Boolean)
                m_CanDrag = value
            End Set
        End Property

        Private Sub xZeigeCoordinaten(ByVal p_x As Decimal, ByVal p_y As Decimal, ByVal p_yFaktor As Decimal, ByVal p_Format As String)
            ' Passes position, y factor and format unchanged to zeichneHilfsLinen.
            zeichneHilfsLinen(p_x, p_y, p_yFaktor, p_Format)
        End Sub

        Private Sub xCopy(ByVal p_InZwischenablage As Boolean)
            ' p_InZwischenablage goes to getData unchanged.
            getData(p_InZwischenablage)
        End Sub

        ''' <summary>
        ''' Das Diagramm, wie es gerade zu sehen ist, als Bild.
        ''' </summary>
        Private Function xGetBitmap() As Bitmap
            ' Math.Max keeps the size at least 1 by 1, because the Bitmap constructor throws for a
            ' zero width or height, as a collapsed control would give.
            Dim bild As New Bitmap(Math.Max(1, Me.Width), Math.Max(1, Me.Height))
            ' DrawToBitmap renders the control as it currently paints, into the whole bitmap.
            Me.DrawToBitmap(bild, New Rectangle(0, 0, bild.Width, bild.Height))
            ' The caller owns the returned bitmap and must dispose it.
            Return bild
        End Function

#End Region

    End Class

End Namespace
