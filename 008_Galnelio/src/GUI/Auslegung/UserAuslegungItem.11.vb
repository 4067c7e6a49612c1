' Draws the connection stages of the design item as bitmaps. Each method sizes a new bitmap to its
' picture box, clears it to the box's background colour, turns on anti-aliasing, draws with a pen
' of width m_penWidth, and assigns the bitmap to the box's Image. Stages 1 and 2 draw a frame when
' the component is shown and a horizontal midline otherwise, and they record that choice in
' m_Stufe1Komponente or m_Stufe2Komponente. When m_Verschaltung is set, those two stages also
' write a count followed by "x" inside the frame, using m_fontFamily and m_strF.
Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits UserControl

#Region " Member-Variablen "

#End Region

#Region " Methoden "

    ' ----------------------------------------------------------------------------------------------------
    Protected Sub zeichneStufe01(ByVal p_color As Color)
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim pen
        Dim bm_h As Integer
        Dim bm_w As Integer
        Dim bm_xSch As Integer

        bm_w = PictureBoxStufe01.Width
        bm_h = PictureBoxStufe01.Height
        ' The midline sits at half the height, rounded by CInt, which rounds halves to even. A
        ' height of 21 gives 10.5, which becomes 10.
        bm_xSch = CInt(bm_h / 2)
        bmp = New Bitmap(bm_w, bm_h)
        g = Graphics.FromImage(bmp)
        g.Clear(PictureBoxStufe01.BackColor)
        'Anti Aliasing einschalten
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        pen = New Pen(p_color, m_penWidth)

        ' The line runs to bm_w, which is the full width because it is not reduced by one here.
        g.DrawLine(pen, 0, bm_xSch, bm_w, bm_xSch)
        PictureBoxStufe01.Image = bmp
    End Sub


    ' ----------------------------------------------------------------------------------------------------
    Protected Sub zeichneStufe1(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim pen
        Dim reg
        Dim bm_h As Integer
        Dim bm_w As Integer
        Dim bm_w2 As Integer
        Dim bm_xSch As Integer

        bm_w = PictureBoxStufe1.Width
        bm_h = PictureBoxStufe1.Height
        bm_w2 = CInt(bm_w / 2)
        bm_xSch = CInt(bm_h / 2)
        bmp = New Bitmap(bm_w, bm_h)
        ' The width is reduced only after the bitmap is created. The bitmap keeps its full width,
        ' but the drawn shapes end on the last pixel column. A width of 20 gives shapes from x 0
        ' to 19.
        bm_w = bm_w - 1
        g = Graphics.FromImage(bmp)
        g.Clear(PictureBoxStufe1.BackColor)
        m_Stufe1Komponente = p_ZeichneStufe
        ' This is a square of side width-1, centred vertically on the midline. With width 20 and
        ' height 40, bm_w2 is 10 and the top is 20-10=10.
        reg = New Rectangle(0, bm_xSch - bm_w2, bm_w, bm_w)
        pen = New Pen(p_color, m_penWidth)
        'Anti Aliasing einschalten
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        If p_ZeichneStufe Then
            g.DrawRectangle(pen, reg)
        Else
            g.DrawLine(pen, 0, bm_xSch, bm_w, bm_xSch)
        End If

        ' The label is drawn only over a frame, and only when an inverter is set and its count is
        ' positive.
        If m_Verschaltung IsNot Nothing AndAlso p_ZeichneStufe Then
            If m_Verschaltung.Wechselrichter IsNot Nothing AndAlso m_Verschaltung.Wechselrichteranzahl > 0 Then
                g.DrawString(m_Verschaltung.Wechselrichteranzahl & "x", New Font(m_fontFamily, 6), New SolidBrush(Color.Black), New Rectangle(0, 0, bm_w, bm_h), m_strF)
            End If
        End If
        PictureBoxStufe1.Image = bmp
    End Sub

    ' ----------------------------------------------------------------------------------------------------
    Protected Sub zeichneStufe12(ByVal p_color As Color)
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim pen
        Dim bm_h As Integer
        Dim bm_w As Integer
        Dim bm_xSch As Integer

        bm_w = PictureBoxStufe12.Width
        bm_h = PictureBoxStufe12.Height
        bm_xSch = CInt(bm_h / 2)
        bmp = New Bitmap(bm_w, bm_h)
        bm_w = bm_w - 1
        g = Graphics.FromImage(bmp)
        g.Clear(PictureBoxStufe12.BackColor)
        'Anti Aliasing einschalten
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        pen = New Pen(p_color, m_penWidth)

        g.DrawLine(pen, 0, bm_xSch, bm_w, bm_xSch)
        PictureBoxStufe12.Image = bmp
    End Sub


    ' ----------------------------------------------------------------------------------------------------
    Protected Sub zeichneStufe2(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim pen
        Dim reg
        Dim bm_h As Integer
        Dim bm_w As Integer
        Dim bm_w2 As Integer
        Dim bm_xSch As Integer
        Dim offset As Integer

        bm_w = PictureBoxStufe2.Width
        bm_h = PictureBoxStufe2.Height
        bm_w2 = CInt(bm_w / 2)
        bm_xSch = CInt(bm_h / 2)
        ' The offset is one twentieth of the height. It makes the stage 2 frame 2*offset taller
        ' than it is wide.
        offset = CInt(bm_h / 20)
        bmp = New Bitmap(bm_w, bm_h)
        bm_w = bm_w - 1
        m_Stufe2Komponente = p_ZeichneStufe
        g = Graphics.FromImage(bmp)
        g.Clear(PictureBoxStufe2.BackColor)
        'Anti Aliasing einschalten
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' With width 20 and height 40, the offset is 2, the top is 20-10-2=8, and the height is
        ' 19+4=23.
        reg = New Rectangle(0, bm_xSch - bm_w2 - offset, bm_w, bm_w + 2 * offset)
        pen = New Pen(p_color, m_penWidth)

        ' The field was set from p_ZeichneStufe just above, so it matches the parameter here.
        If m_Stufe2Komponente Then
            g.DrawRectangle(pen, reg)
        Else
            g.DrawLine(pen, 0, bm_xSch, bm_w, bm_xSch)
        End If

        If m_Verschaltung IsNot Nothing AndAlso p_ZeichneStufe Then
            If m_Verschaltung.getAnzahlStraengeGesamt() > 0 Then
                ' The text area stops 6 pixels above the bitmap's bottom edge, while stage 1 uses
                ' the full height.
                g.DrawString(m_Verschaltung.getAnzahlStraengeGesamt() & "x", New Font(m_fontFamily, 6), New SolidBrush(Color.Black), New Rectangle(0, 0, bm_w, bm_h - 6), m_strF)
            End If
        End If
        PictureBoxStufe2.Image = bmp
    End Sub

#End Region
End Class
End Namespace
