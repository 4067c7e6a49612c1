' Renders connection segments around stage 3 as panel background bitmaps, each sized to its panel
' and drawn with m_penWidth in the caller's color. The segments on either side of stage 3 are
' plain horizontal midlines. Stage 3 itself is a box or a line, chosen by a flag stored in
' m_Stufe3Komponente, and the box is labelled with the parallel count from m_Verschaltung.
#Region "Imports"

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Galnelio.Auslegung

#End Region

Namespace GUI.Auslegung

  Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

#Region " private Member "

    ''' <summary>
    ''' Modulposition zeichnen
    ''' </summary>
    ''' <param name="p_color">in übergebener Farbe zeichnen</param>
    Protected Sub zeichneStufe23(ByVal p_color As System.Drawing.Color)
      Dim bm As Bitmap, G As Graphics
      Dim pen As Object
      Dim w As Integer
      Dim h As Integer
      Dim mp2 As Integer
      Dim MPos As Integer
      w = pnlStufe23.Width
      h = pnlStufe23.Height
      mp2 = w / 2
      ' Assigning the Double result of / to an Integer rounds half to even, so a height of 25
      ' gives 12 and 15 gives 8.
      MPos = h / 2
      bm = New Bitmap(w, h)
      ' Reducing w by one keeps the line's end on the last pixel column, Width - 1.
      w = w - 1
      G = Graphics.FromImage(bm)
      G.Clear(pnlStufe23.BackColor)
      G.SmoothingMode = SmoothingMode.AntiAlias
      pen = New Pen(p_color, m_penWidth)

      G.DrawLine(pen, 0, MPos, w, MPos)
      pnlStufe23.BackgroundImage = bm

    End Sub

    ''' <summary>
    ''' Stufe3 zeichnen, früher: Inverter
    ''' </summary>
    Protected Sub zeichneStufe3(ByVal p_zeichneStufe As Boolean, ByVal p_color As System.Drawing.Color)
      Dim bm As Bitmap, G As Graphics
      Dim pen As Object, img As Object
      Dim w As Integer
      Dim h As Integer
      Dim mp2 As Integer
      Dim MPos As Integer
      Dim rectKomponente As Rectangle
      Dim ddShadow As Integer
      Dim str As String

      w = pnlStufe3.Width
      h = pnlStufe3.Height
      mp2 = w / 2
      MPos = h / 2
      ' A tenth of the height extends the box above and below the square; for h = 40 it is 4.
      ddShadow = h / 10

      bm = New Bitmap(w, h)
      w = w - 1
      G = Graphics.FromImage(bm)
      G.Clear(pnlStufe3.BackColor)
      G.SmoothingMode = SmoothingMode.AntiAlias

      ' The flag is stored first so the label test below uses the same choice as the drawing.
      m_Stufe3Komponente = p_zeichneStufe
      ' For w = 20 and h = 40, mp2 = 10, MPos = 20 and w becomes 19, giving a box with top 6 and
      ' height 27, centered near MPos.
      rectKomponente = New Rectangle(0, MPos - mp2 - ddShadow, w, w + 2 * ddShadow)
      img = rectKomponente
      pen = New Pen(p_color, m_penWidth)

      If m_Stufe3Komponente Then
        G.DrawRectangle(CType(pen, Pen), CType(img, Rectangle))
      Else
        G.DrawLine(pen, 0, MPos, w, MPos)
      End If

      ' The label appears only when the box is drawn and the parallel count is positive; a missing
      ' object in the chain skips it.
      If m_Verschaltung IsNot Nothing AndAlso m_Stufe3Komponente AndAlso m_Verschaltung.Stueckelung IsNot Nothing AndAlso m_Verschaltung.Stueckelung.AnzahlVerschaltungenInParallel > 0 Then
        str = CStr(m_Verschaltung.Stueckelung.AnzahlVerschaltungenInParallel) & ""
        ' The text rectangle omits the bottom 6 pixels, and m_strF positions the label within it.
        rectKomponente = New Rectangle(0, 0, w, h - 6)
        G.DrawString(str, New Font(m_fontFamily, 6), New SolidBrush(Color.Black), rectKomponente, m_strF)
      End If

      G.Dispose()
      CType(pen, Pen).Dispose()

      ' The new image is assigned before the old one is disposed, so the panel never shows a
      ' disposed bitmap; the identity check keeps the new image alive.
      Dim oldImage As Image = pnlStufe3.BackgroundImage
      pnlStufe3.BackgroundImage = bm
      If oldImage IsNot Nothing AndAlso oldImage IsNot bm Then oldImage.Dispose()

    End Sub

    ''' <summary>
    ''' Stufe 3/4 zeichnen
    ''' </summary>
    Protected Sub zeichneStufe34(ByVal p_color As System.Drawing.Color)
      Dim bm As Bitmap, G As Graphics
      Dim pen As Object
      Dim w As Integer
      Dim h As Integer
      Dim mp2 As Integer
      Dim MPos As Integer
      w = pnlStufe34.Width
      h = pnlStufe34.Height
      mp2 = w / 2
      MPos = h / 2
      bm = New Bitmap(w, h)
      w = w - 1
      G = Graphics.FromImage(bm)
      G.Clear(pnlStufe34.BackColor)
      G.SmoothingMode = SmoothingMode.AntiAlias
      pen = New Pen(p_color, m_penWidth)

      G.DrawLine(pen, 0, MPos, w, MPos)
      pnlStufe34.BackgroundImage = bm
    End Sub


#End Region

  End Class

End Namespace
