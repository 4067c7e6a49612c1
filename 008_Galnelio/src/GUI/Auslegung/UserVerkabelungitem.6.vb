' Draws the cable markers of a wiring diagram onto four picture boxes. Each routine first calls a
' zeichneStufe helper with the same colour, then takes the bitmap its picture box currently holds,
' draws a short diagonal stroke through the bitmap's centre, writes a small count just above the
' stroke's upper end and puts the bitmap back. The counts come from m_Verschaltung: the
' StrangAnzahl of invPosMV1 or invPosDC, a count of the WR strecken in the Y-connector's wiring,
' or invPosYStecker.Anzahl split across two strokes. All four share the string format m_strfWR,
' switching it to Near for the label and back to Center afterwards. Each routine creates its own
' pen and disposes it at the end, whether or not anything was drawn.
Option Strict Off
Option Explicit On

Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.[Interface].Elektrik
Imports Strecke = Galnelio.Auslegung.Verkabelung.Strecke
Imports Galnelio.Typ

Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    Inherits UserAuslegungItem

    ''' <summary>
    ''' Marks the cable to MV1. The stroke and its StrangAnzahl label are drawn only when invPosMV1
    ''' is set; otherwise the picture box image is not touched.
    ''' </summary>
    Private Sub zeichneDCtoMV1Kabel(ByVal p_color As Color)

        Dim pen As Object
        Dim ystart As Integer
        Dim xstart As Integer


        Dim bmp As Bitmap
        Dim g As Graphics

        ' This is called before the bitmap is read from picDCtoMV1Kabel, so the stroke is drawn on
        ' whatever image that call leaves there.
        zeichneStufe12(p_color)

        xstart = 0
        ystart = 0

        pen = New Pen(p_color, m_penWidth)

        If m_Verschaltung.invPosMV1 IsNot Nothing Then
            bmp = CType(Me.picDCtoMV1Kabel.Image, Bitmap)
            g = Graphics.FromImage(bmp)
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

            ' CInt rounds halves to even, so a width of 41 gives a centre x of 20 and a width of
            ' 43 gives 22.
            xstart = CInt(bmp.Width / 2)
            ystart = CInt(bmp.Height / 2)

            ' Draws a slash through the centre. With centre (20,15) and half offsets 4 and 3, it
            ' runs from (24,12) down-left to (16,18).
            g.DrawLine(pen, xstart + m_offsetStrichHalbeX, ystart - m_offsetStrichHalbeY, xstart - m_offsetStrichHalbeX, ystart + m_offsetStrichHalbeY)

            ' Beschriftung mit Strangzahl
            m_strfWR.Alignment = StringAlignment.Near
            Using f As New Font(m_fontFamily, 6), b As New SolidBrush(p_color)
                ' The label box starts 2 px left of the stroke's upper end and sits one font size
                ' plus 2 px above it, and it is 10 half offsets wide. With the numbers above and a
                ' font size of 8, the box is at (22,2), 40 wide and 8 high.
                g.DrawString(CStr(m_Verschaltung.invPosMV1.StrangAnzahl), f, b, New Rectangle(xstart + m_offsetStrichHalbeX - 2, ystart - m_offsetStrichHalbeY - c_fontSizeDescriptionKabel - 2, 10 * m_offsetStrichHalbeX, c_fontSizeDescriptionKabel), m_strfWR)
            End Using
            m_strfWR.Alignment = StringAlignment.Center
            g.Dispose()

            Me.picDCtoMV1Kabel.Image = bmp
        End If
        CType(pen, Pen).Dispose()

    End Sub

    ''' <summary>
    ''' Draws the same marker as the MV1 cable, but on picWRtoDCKabel, after zeichneStufe01, and
    ''' labelled with invPosDC.StrangAnzahl. Nothing is drawn when invPosDC is Nothing.
    ''' </summary>
    Private Sub zeichneWRtoDCKabel(ByVal p_color As Color)

        Dim pen As Object
        Dim xstart As Integer
        Dim ystart As Integer


        Dim bmp As Bitmap
        Dim g As Graphics

        zeichneStufe01(p_color)

        xstart = 0
        ystart = 0

        pen = New Pen(p_color, m_penWidth)

        If m_Verschaltung.invPosDC IsNot Nothing Then
            bmp = CType(Me.picWRtoDCKabel.Image, Bitmap)
            g = Graphics.FromImage(bmp)
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

            xstart = CInt(bmp.Width / 2)
            ystart = CInt(bmp.Height / 2)

            g.DrawLine(pen, xstart + m_offsetStrichHalbeX, ystart - m_offsetStrichHalbeY, xstart - m_offsetStrichHalbeX, ystart + m_offsetStrichHalbeY)

            m_strfWR.Alignment = StringAlignment.Near
            Using f As New Font(m_fontFamily, 6), b As New SolidBrush(p_color)
                g.DrawString(CStr(m_Verschaltung.invPosDC.StrangAnzahl), f, b, New Rectangle(xstart + m_offsetStrichHalbeX - 2, ystart - m_offsetStrichHalbeY - c_fontSizeDescriptionKabel - 2, 10 * m_offsetStrichHalbeX, c_fontSizeDescriptionKabel), m_strfWR)
            End Using
            m_strfWR.Alignment = StringAlignment.Center
            g.Dispose()

            Me.picWRtoDCKabel.Image = bmp
        End If
        CType(pen, Pen).Dispose()

    End Sub
    ''' <summary>
    ''' The label here is not a stored number; it is counted from the WR strecken of the
    ''' Y-connector's wiring.
    ''' </summary>
    Private Sub zeichneWRtoYStecker(ByVal p_color As Color)

        Dim bmp As Bitmap
        Dim g As Graphics


        Dim pen As Object
        Dim xstart As Integer
        Dim ystart As Integer
        Dim anzahl As Integer

        zeichneStufe1(False, p_color)

        xstart = 0
        ystart = 0

        pen = New Pen(p_color, m_penWidth)

        anzahl = 0

        If m_Verschaltung IsNot Nothing Then
            If m_Verschaltung.YStecker IsNot Nothing Then
                bmp = CType(Me.picWRtoYStecker.Image, Bitmap)

                ' When there is no wiring, counting and drawing are skipped, but the same bitmap
                ' is still assigned back to picWRtoYStecker.
                If m_Verschaltung.YStecker IsNot Nothing AndAlso m_Verschaltung.YStecker.Verkabelung IsNot Nothing Then
                    ' An ANSCHLUSSLEITUNG counts only if its typ is STECKER, and every other
                    ' strecke counts. For example, a STECKER Anschlussleitung, a non-STECKER
                    ' Anschlussleitung and one other strecke give 2.
                    For Each s As Strecke In m_Verschaltung.YStecker.Verkabelung.getStrecken(PerepherieIndex.WR).ToArray()
                        If s.streckenTyp = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
                            If s.typ = Stecker.STECKER Then
                                anzahl += 1
                            End If
                        Else
                            anzahl += 1
                        End If
                    Next

                    g = Graphics.FromImage(bmp)
                    g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

                    xstart = CInt(bmp.Width / 2)
                    ystart = CInt(bmp.Height / 2)

                    g.DrawLine(pen, xstart + m_offsetStrichHalbeX, ystart - m_offsetStrichHalbeY, xstart - m_offsetStrichHalbeX, ystart + m_offsetStrichHalbeY)

                    m_strfWR.Alignment = StringAlignment.Near
                    Using f As New Font(m_fontFamily, 6), b As New SolidBrush(p_color)
                        g.DrawString(CStr(anzahl), f, b, New Rectangle(xstart + m_offsetStrichHalbeX - 2, ystart - m_offsetStrichHalbeY - c_fontSizeDescriptionKabel - 2, 10 * m_offsetStrichHalbeX, c_fontSizeDescriptionKabel), m_strfWR)
                    End Using
                    m_strfWR.Alignment = StringAlignment.Center
                    g.Dispose()
                End If

                Me.picWRtoYStecker.Image = bmp
            End If
        End If
        CType(pen, Pen).Dispose()

    End Sub
    ''' <summary>
    ''' Draws two parallel strokes, shifted up and down by m_LeitungsabstandWennYStecker, each
    ''' labelled with its share of invPosYStecker.Anzahl.
    ''' </summary>
    Private Sub zeichneYSteckerPVKabel(ByVal p_color As Color)

        Dim ystart As Integer
        Dim xstart As Integer
        Dim anzahlGesamt As Integer
        Dim anzahlOben As Integer
        Dim anzahlUnten As Integer


        Dim bmp As Bitmap
        Dim g As Graphics
        Dim pen As Object

        zeichneStufe45(True, p_color)

        xstart = 0
        ystart = 0

        pen = New Pen(p_color, m_penWidth)

        anzahlGesamt = 0
        anzahlOben = 0
        anzahlUnten = 0

        If m_Verschaltung IsNot Nothing Then
            bmp = CType(Me.picYSteckerPVKabel.Image, Bitmap)

            anzahlGesamt = m_Verschaltung.invPosYStecker.Anzahl
            ' With an odd total, the extra one goes to the lower stroke: 5 gives 2 on top and 3
            ' below, and 4 gives 2 and 2.
            anzahlOben = CInt(Math.Floor(anzahlGesamt / 2))
            anzahlUnten = CInt(Math.Ceiling(anzahlGesamt / 2))

            g = Graphics.FromImage(bmp)
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

            xstart = CInt(bmp.Width / 2)
            ystart = CInt(bmp.Height / 2)

            g.DrawLine(pen, xstart + m_offsetStrichHalbeX, ystart - m_offsetStrichHalbeY - m_LeitungsabstandWennYStecker, xstart - m_offsetStrichHalbeX, ystart + m_offsetStrichHalbeY - m_LeitungsabstandWennYStecker)
            g.DrawLine(pen, xstart + m_offsetStrichHalbeX, ystart - m_offsetStrichHalbeY + m_LeitungsabstandWennYStecker, xstart - m_offsetStrichHalbeX, ystart + m_offsetStrichHalbeY + m_LeitungsabstandWennYStecker)

            m_strfWR.Alignment = StringAlignment.Near
            Using f As New Font(m_fontFamily, 6), b As New SolidBrush(p_color)
                ' Each label follows the vertical shift of its own stroke, and its box is 2 px
                ' wider than in the other routines.
                g.DrawString(CStr(anzahlOben), f, b, New Rectangle(xstart + m_offsetStrichHalbeX - 2, ystart - m_offsetStrichHalbeY - c_fontSizeDescriptionKabel - 2 - m_LeitungsabstandWennYStecker, 10 * m_offsetStrichHalbeX + 2, c_fontSizeDescriptionKabel), m_strfWR)
                g.DrawString(CStr(anzahlUnten), f, b, New Rectangle(xstart + m_offsetStrichHalbeX - 2, ystart - m_offsetStrichHalbeY - c_fontSizeDescriptionKabel - 2 + m_LeitungsabstandWennYStecker, 10 * m_offsetStrichHalbeX + 2, c_fontSizeDescriptionKabel), m_strfWR)
            End Using
            g.Dispose()
        End If

        ' This reset runs after the If, so unlike in the other routines it happens even when
        ' nothing was drawn.
        m_strfWR.Alignment = StringAlignment.Center

        Me.picYSteckerPVKabel.Image = bmp
        CType(pen, Pen).Dispose()

    End Sub
End Class
End Namespace
