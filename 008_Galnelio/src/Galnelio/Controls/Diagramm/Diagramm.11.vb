' Draws two per-series decorations of the chart control: vertical reference lines from the
' baseline up to data points, and marker symbols at data points. The style of each series is read
' at runtime by reflection from properties named "Linie" plus the zero-based series index plus
' one, plus a suffix. Both per-point routines take the point array and a current index p and draw
' at the previous point pts(p-1), but only when p is a multiple of an interval property. The final
' point is drawn as well only when p is the last index and also a multiple. zeichneMarker hands
' each symbol to the origin-based zeichneMarkerPunkte overload, and a second overload scales
' points without an origin and uses fixed sizes.
#Region " Imports "

Imports System.Drawing.Drawing2D
Imports Galnelio.Language

#End Region

Namespace Galnelio.Controls.Diagramm
    Partial Public Class Diagramm
        Inherits System.Windows.Forms.UserControl
        Implements IControlMultiLanguage

#Region "Private Methoden"

        ''' <summary>
        ''' Draws the reference line for one series at index p. The caller must pass p of at least
        ''' 1, because pts(p-1) is read. A new pen is created and disposed for each line drawn.
        ''' </summary>
        Private Sub zeichneStuetzstellenLinien(ByRef g As Graphics, ByVal index As Integer, ByVal pts As PointF(), ByVal p As Integer, ByVal xUrsprung As Integer, ByVal yUrsprung As Integer, ByVal faktorXAchse As Decimal, ByVal faktorY As Decimal)
            Dim farbe As Color
            Dim style As DashStyle
            Dim Strichre As Integer
            Dim DickeDerLinie As Integer
            Dim stiftBezugslinie As Pen = Nothing
            Dim stiftPunkteNachher As Pen = Nothing
            Dim defcolor As Color

            ' Series index 0 reads "Linie1_Farbe", index 1 reads "Linie2_Farbe", and so on. A
            ' property with that exact name must exist on the runtime type, because GetValue is
            ' called on the result of GetProperty without a check.
            Dim oColor As Object = Me.GetType().GetProperty("Linie" & (index + 1).ToString() & "_Farbe").GetValue(Me, Nothing)
            ' If the property returns Nothing, defcolor is used; it is never assigned here, so it
            ' holds Color's default value.
            farbe = If(oColor IsNot Nothing, CType(oColor, Color), defcolor)
            ' The stored value is converted to Integer and then read as a GDI+ DashStyle, so the
            ' property may hold either the enum or its number.
            style = CType(CInt(Me.GetType().GetProperty("Linie" & (index + 1).ToString() & "_Stil").GetValue(Me, Nothing)), DashStyle)
            DickeDerLinie = CInt(Me.GetType().GetProperty("Linie" & (index + 1).ToString() & "_Dicke").GetValue(Me, Nothing))
            ' This interval is the divisor in the Mod tests below, so a value of 0 raises a
            ' DivideByZeroException. A value of 1 draws a line at every point.
            Strichre = CInt(Me.GetType().GetProperty("Linie" & (index + 1).ToString() & "_Intervall").GetValue(Me, Nothing))

            ' Example: with interval 3, the calls with p = 3, 6 and 9 draw lines at pts(2), pts(5)
            ' and pts(8), and every other p draws nothing.
            If p Mod Strichre = 0 Then
                stiftBezugslinie = New Pen(farbe, DickeDerLinie)
                stiftBezugslinie.DashStyle = style
                ' Screen Y grows downward, so the data Y is scaled and subtracted from the
                ' baseline yUrsprung, while X is scaled and added to xUrsprung. The line runs from
                ' the baseline to the point.
                g.DrawLine(stiftBezugslinie, New PointF(xUrsprung + pts(p - 1).X * faktorXAchse, yUrsprung), New PointF(xUrsprung + pts(p - 1).X * faktorXAchse, yUrsprung - pts(p - 1).Y * faktorY))
                stiftBezugslinie.Dispose()
            End If

            ' The last point is never pts(p-1) for any p, so it needs its own line. With 7 points
            ' and interval 3, p = 6 is the last index and a multiple, so lines go to pts(5) and
            ' pts(6). With interval 4, the last point gets no line.
            If (p Mod Strichre = 0) And p = pts.Length - 1 Then
                stiftPunkteNachher = New Pen(farbe, DickeDerLinie)
                stiftPunkteNachher.DashStyle = style
                g.DrawLine(stiftPunkteNachher, New PointF(xUrsprung + pts(p).X * faktorXAchse, yUrsprung), New PointF(xUrsprung + pts(p).X * faktorXAchse, yUrsprung - pts(p).Y * faktorY))
                stiftPunkteNachher.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Zeichnet die Marker auf dem Diagramm.
        ''' </summary>
        Private Sub zeichneMarker(ByRef g As Graphics, ByVal index As Integer, ByVal pts As PointF(), ByVal p As Integer, ByVal xUrsprung As Integer, ByVal yUrsprung As Integer, ByVal faktorXAchse As Decimal, ByVal faktorY As Decimal)
            Dim Strichre As Integer
            Dim farbe As Color
            Dim marker As enumMarker
            Dim defcolor As Color

            ' Uses its own interval property, separate from the reference-line interval, with the
            ' same rule that 0 raises on the Mod below.
            Strichre = CInt(Me.GetType().GetProperty("Linie" & (index + 1).ToString() & "_MarkerIntervall").GetValue(Me, Nothing))
            ' Color and symbol type are read only on the calls that actually draw.
            If p Mod Strichre = 0 Then
                ' Uses a separate point color, with the same Nothing fallback to defcolor as the
                ' line color.
                Dim oColor As Object = Me.GetType().GetProperty("Linie" & (index + 1).ToString() & "_FarbePunkte").GetValue(Me, Nothing)
                farbe = If(oColor IsNot Nothing, CType(oColor, Color), defcolor)
                marker = CType(CInt(Me.GetType().GetProperty("Linie" & (index + 1).ToString() & "_Marker").GetValue(Me, Nothing)), enumMarker)
                ' Marks the previous point, in the same way the reference lines use pts(p-1).
                zeichneMarkerPunkte(g, marker, farbe, pts(p - 1), xUrsprung, yUrsprung, faktorXAchse, faktorY)
                ' Adds the final point's marker when p is the last index, so a series whose length
                ' fits the interval gets markers on both of its last two points.
                If (p Mod Strichre = 0) And p = pts.Length - 1 Then
                    zeichneMarkerPunkte(g, marker, farbe, pts(p), xUrsprung, yUrsprung, faktorXAchse, faktorY)
                End If
            End If
        End Sub

        Private Sub zeichneMarkerPunkte(ByRef g As Graphics, _
                                        ByVal marker As enumMarker, _
                                        ByVal farbe As Color, _
                                        ByVal p As PointF, _
                                        ByVal xUrsprung As Integer, _
                                        ByVal yUrsprung As Integer, _
                                        ByVal faktorXAchse As Decimal, _
                                        ByVal faktorY As Decimal)
            ' The pen is 2 pixels wide. The pen and brush are disposed when the Select ends,
            ' whichever case ran.
            Using stift As New Pen(farbe, 2), pinsel As New SolidBrush(farbe)
                ' enumMarker values that no case lists draw nothing.
                Select Case marker
                    Case enumMarker.KreisLeer
                        ' Circles are sized by Marker_Breite and centered on the mapped point.
                        ' Example: Marker_Breite 8 and a point mapped to (100, 50) give the
                        ' rectangle (96, 46, 8, 8). CInt rounds any half-pixel offset to an
                        ' integer.
                        g.DrawEllipse(stift, New Rectangle(CInt(xUrsprung + p.X * faktorXAchse - Me.Marker_Breite / 2), CInt(yUrsprung - p.Y * faktorY - Me.Marker_Breite / 2), Me.Marker_Breite, Me.Marker_Breite))
                    Case enumMarker.KreiseGefüllt
                        g.FillEllipse(pinsel, New Rectangle(CInt(xUrsprung + p.X * faktorXAchse - Me.Marker_Breite / 2), CInt(yUrsprung - p.Y * faktorY - Me.Marker_Breite / 2), Me.Marker_Breite, Me.Marker_Breite))
                    Case enumMarker.QuadratLeer
                        ' Squares are sized by Marker_Groesse, not by Marker_Breite like the
                        ' circles.
                        g.DrawRectangle(stift, New Rectangle(CInt(xUrsprung + p.X * faktorXAchse - Me.Marker_Groesse / 2), CInt(yUrsprung - p.Y * faktorY - Me.Marker_Groesse / 2), Me.Marker_Groesse, Me.Marker_Groesse))
                    Case enumMarker.QuadratGefüllt
                        g.FillRectangle(pinsel, New Rectangle(CInt(xUrsprung + p.X * faktorXAchse - Me.Marker_Groesse / 2), CInt(yUrsprung - p.Y * faktorY - Me.Marker_Groesse / 2), Me.Marker_Groesse, Me.Marker_Groesse))
                    Case enumMarker.HorizontalerStrich
                        ' Keeps x constant and spans Marker_HalbeGroesse above and below the
                        ' point, so the segment is vertical.
                        g.DrawLine(stift, New PointF(xUrsprung + p.X * faktorXAchse, yUrsprung - p.Y * faktorY - Me.Marker_HalbeGroesse), New PointF(xUrsprung + p.X * faktorXAchse, yUrsprung - p.Y * faktorY + Me.Marker_HalbeGroesse))
                    Case enumMarker.KreuzQuerr
                        ' Both diagonals cross at the point and together form an X, each reaching
                        ' Marker_HalbeGroesse in x and in y.
                        g.DrawLine(stift, New PointF(xUrsprung + p.X * faktorXAchse + Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY - Me.Marker_HalbeGroesse), New PointF(xUrsprung + p.X * faktorXAchse - Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY + Me.Marker_HalbeGroesse))
                        g.DrawLine(stift, New PointF(xUrsprung + p.X * faktorXAchse + Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY + Me.Marker_HalbeGroesse), New PointF(xUrsprung + p.X * faktorXAchse - Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY - Me.Marker_HalbeGroesse))
                    Case enumMarker.KreuzNormal
                        ' Draws a vertical segment and then a horizontal one, which together form
                        ' a plus sign centered on the point.
                        g.DrawLine(stift, New PointF(xUrsprung + p.X * faktorXAchse, yUrsprung - p.Y * faktorY - Me.Marker_HalbeGroesse), New PointF(xUrsprung + p.X * faktorXAchse, yUrsprung - p.Y * faktorY + Me.Marker_HalbeGroesse))
                        g.DrawLine(stift, New PointF(xUrsprung + p.X * faktorXAchse - Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY), New PointF(xUrsprung + p.X * faktorXAchse + Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY))
                    Case enumMarker.Strich
                        g.DrawLine(stift, New PointF(xUrsprung + p.X * faktorXAchse - Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY), New PointF(xUrsprung + p.X * faktorXAchse + Me.Marker_HalbeGroesse, yUrsprung - p.Y * faktorY))
                End Select
            End Using
        End Sub

        ''' <summary>
        ''' Scales the point only: no origin is added and Y is not subtracted from a baseline,
        ''' unlike the other overload. Sizes are fixed here instead of coming from the Marker_
        ''' properties.
        ''' </summary>
        Private Sub zeichneMarkerPunkte(ByRef g As Graphics,
                                        ByVal marker As enumMarker,
                                        ByVal farbe As Color,
                                        ByVal p As PointF, _
                                        ByVal faktorXAchse As Decimal, _
                                        ByVal faktorY As Decimal)
            Dim GroesseMarker As Single
            Dim GroesseHalbergroessererMarker As Single
            Dim GroesseKreisMarker As Single

            ' Squares and circles are 8 pixels wide, and line-based markers reach 4 pixels from
            ' the center.
            GroesseMarker = 8
            GroesseKreisMarker = 8
            GroesseHalbergroessererMarker = 4

            Using stift As New Pen(farbe, 2), pinsel As New SolidBrush(farbe)
                Select Case marker
                    Case enumMarker.QuadratLeer
                        ' Example: p = (10, 5) with factors 2 and 3 maps to (20, 15), giving the
                        ' square (16, 11, 8, 8).
                        g.DrawRectangle(stift, New Rectangle(CInt(p.X * faktorXAchse - GroesseMarker / 2), CInt(p.Y * faktorY - GroesseMarker / 2), CInt(GroesseMarker), CInt(GroesseMarker)))
                    Case enumMarker.KreisLeer
                        g.DrawEllipse(stift, New Rectangle(CInt(p.X * faktorXAchse - GroesseKreisMarker / 2), CInt(p.Y * faktorY - GroesseKreisMarker / 2), CInt(GroesseKreisMarker), CInt(GroesseKreisMarker)))
                    Case enumMarker.KreuzQuerr
                        g.DrawLine(stift, New PointF(p.X * faktorXAchse + GroesseHalbergroessererMarker, p.Y * faktorY - GroesseHalbergroessererMarker), New PointF(p.X * faktorXAchse - GroesseHalbergroessererMarker, p.Y * faktorY + GroesseHalbergroessererMarker))
                        g.DrawLine(stift, New PointF(p.X * faktorXAchse + GroesseHalbergroessererMarker, p.Y * faktorY + GroesseHalbergroessererMarker), New PointF(p.X * faktorXAchse - GroesseHalbergroessererMarker, p.Y * faktorY - GroesseHalbergroessererMarker))
                    Case enumMarker.QuadratGefüllt
                        g.FillRectangle(pinsel, New Rectangle(CInt(p.X * faktorXAchse - GroesseMarker / 2), CInt(p.Y * faktorY - GroesseMarker / 2), CInt(GroesseMarker), CInt(GroesseMarker)))
                    Case enumMarker.HorizontalerStrich
                        g.DrawLine(stift, New PointF(p.X * faktorXAchse, p.Y * faktorY - GroesseHalbergroessererMarker), New PointF(p.X * faktorXAchse, p.Y * faktorY + GroesseHalbergroessererMarker))
                    Case enumMarker.KreuzNormal
                        g.DrawLine(stift, New PointF(p.X * faktorXAchse, p.Y * faktorY - GroesseHalbergroessererMarker), New PointF(p.X * faktorXAchse, p.Y * faktorY + GroesseHalbergroessererMarker))
                        g.DrawLine(stift, New PointF(p.X * faktorXAchse - GroesseHalbergroessererMarker, p.Y * faktorY), New PointF(p.X * faktorXAchse + GroesseHalbergroessererMarker, p.Y * faktorY))
                    Case enumMarker.Strich
                        g.DrawLine(stift, New PointF(p.X * faktorXAchse - GroesseHalbergroessererMarker, p.Y * faktorY), New PointF(p.X * faktorXAchse + GroesseHalbergroessererMarker, p.Y * faktorY))
                    Case enumMarker.KreiseGefüllt
                        g.FillEllipse(pinsel, New Rectangle(CInt(p.X * faktorXAchse - GroesseKreisMarker / 2), CInt(p.Y * faktorY - GroesseKreisMarker / 2), CInt(GroesseKreisMarker), CInt(GroesseKreisMarker)))
                End Select
            End Using
        End Sub

#End Region

    End Class
End Namespace
