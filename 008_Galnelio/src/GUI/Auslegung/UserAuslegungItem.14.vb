' Part of a user control that draws small line symbols into picture boxes and turns clicks on its
' parts into events. zeichneStufe5 builds a fresh bitmap for pic_Erzeuger and swaps it in as the
' background image, disposing the image it replaces. drawBorder copies a named control's Image and
' adds dashed side edges. Both drawing routines read the control's current size, so they need to
' run after layout. The click handlers pass m_Verschaltung, and for picture boxes the count
' m_AnzahlVerschaltung, on to whoever handles the raised events.
Imports Galnelio
Imports Galnelio.Forms

Namespace GUI.Auslegung

    Partial Public Class UserAuslegungItem
        Inherits System.Windows.Forms.UserControl

#Region "Declarations"

#End Region

        ''' <summary>
        ''' Draws the Erzeuger symbol in p_color: two small downward triangles with leads to the
        ''' right edge when m_Stufe45ZweiLeitungen is set, otherwise one wide triangle, plus the
        ''' module count when a Verschaltung exists.
        ''' </summary>
        Private Sub zeichneStufe5(p_color As Color)
            Dim bmp_nochmal As Bitmap
            Dim grf_Nochmal As Graphics
            Dim yStecker As Integer
            Dim penGrafik As Object
            Dim picWidth, widthSymbolErzeuger, heightPic, y, x As Integer

            picWidth = pic_Erzeuger.Width
            ' In single-line mode the bitmap is one pixel narrower than the picture box.
            If Not m_Stufe45ZweiLeitungen Then
                picWidth -= 1
            End If
            heightPic = pic_Erzeuger.Height
            ' CInt rounds half to even, so a width of 29 gives 14, not 15.
            widthSymbolErzeuger = CInt(picWidth / 2)
            y = CInt(heightPic / 2)
            bmp_nochmal = New Bitmap(picWidth, heightPic)
            ' yStecker is the side length of each small triangle: its apex sits yStecker below its
            ' top edge and it is 2 * yStecker wide.
            yStecker = m_LeitungsabstandWennYStecker - 1
            grf_Nochmal = Graphics.FromImage(bmp_nochmal)
            grf_Nochmal.Clear(pic_Erzeuger.BackColor)
            grf_Nochmal.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            penGrafik = New Pen(p_color, m_penWidth)

            If m_Stufe45ZweiLeitungen Then
                ' Shrinks the triangle when the space above the upper lead is smaller than the
                ' lead spacing. Example: height 20 gives y = 10, and spacing 6 gives 4 < 6, so
                ' yStecker = 10 - 6 - 2 = 2 and the top edge lands at y = 2.
                If y - m_LeitungsabstandWennYStecker < m_LeitungsabstandWennYStecker Then
                    yStecker = y - m_LeitungsabstandWennYStecker - 2
                End If
                ' Centres the 2 * yStecker wide triangles. Example: width 30 and yStecker 2 give x
                ' = 13.
                x = CInt((picWidth - 2 * yStecker) / 2)
                grf_Nochmal.DrawLine(penGrafik, x, y - m_LeitungsabstandWennYStecker - yStecker, x + 2 * yStecker, y - m_LeitungsabstandWennYStecker - yStecker)
                grf_Nochmal.DrawLine(penGrafik, x, y - m_LeitungsabstandWennYStecker - yStecker, x + yStecker, y - m_LeitungsabstandWennYStecker)
                grf_Nochmal.DrawLine(penGrafik, x + yStecker, y - m_LeitungsabstandWennYStecker, x + 2 * yStecker, y - m_LeitungsabstandWennYStecker - yStecker)
                grf_Nochmal.DrawLine(penGrafik, x, y + m_LeitungsabstandWennYStecker - yStecker, x + 2 * yStecker, y + m_LeitungsabstandWennYStecker - yStecker)
                grf_Nochmal.DrawLine(penGrafik, x, y + m_LeitungsabstandWennYStecker - yStecker, x + yStecker, y + m_LeitungsabstandWennYStecker)
                grf_Nochmal.DrawLine(penGrafik, x + yStecker, y + m_LeitungsabstandWennYStecker, x + 2 * yStecker, y + m_LeitungsabstandWennYStecker - yStecker)
                ' Each lead runs at its triangle's apex height, from the right edge back to x + 2
                ' * yStecker.
                grf_Nochmal.DrawLine(penGrafik, picWidth, y + m_LeitungsabstandWennYStecker, x + 2 * yStecker, y + m_LeitungsabstandWennYStecker)
                grf_Nochmal.DrawLine(penGrafik, picWidth, y - m_LeitungsabstandWennYStecker, x + 2 * yStecker, y - m_LeitungsabstandWennYStecker)
            Else
                ' One triangle with its top edge across the full width, half the width above
                ' centre, and its apex at the centre point.
                grf_Nochmal.DrawLine(penGrafik, 0, y - widthSymbolErzeuger, picWidth, y - widthSymbolErzeuger)
                grf_Nochmal.DrawLine(penGrafik, 0, y - widthSymbolErzeuger, widthSymbolErzeuger, y)
                grf_Nochmal.DrawLine(penGrafik, picWidth, y - widthSymbolErzeuger, widthSymbolErzeuger, y)
            End If

            If m_Verschaltung IsNot Nothing Then
                If m_Stufe45ZweiLeitungen Then
                    ' The shared format is switched to centred only for this call and set back to
                    ' Far afterwards, so later drawing with m_strF still gets far alignment.
                    m_strF.Alignment = StringAlignment.Center
                    Using fntAnzahl As New Font(m_fontFamily, 6), brsAnzahl As New SolidBrush(Color.Black)
                        grf_Nochmal.DrawString(m_anzModule & "", fntAnzahl, brsAnzahl, New Rectangle(0, 0, picWidth, heightPic + 3), m_strF)
                    End Using
                    m_strF.Alignment = StringAlignment.Far
                Else
                    Using fntAnzahl As New Font(m_fontFamily, 6), brsAnzahl As New SolidBrush(Color.Black)
                        grf_Nochmal.DrawString(m_anzModule & "", fntAnzahl, brsAnzahl, New Rectangle(0, 0, picWidth, heightPic + 3), m_strF)
                    End Using
                End If
            End If
            ' The graphics and pen are released before the bitmap is handed to the picture box.
            grf_Nochmal.Dispose()
            CType(penGrafik, Pen).Dispose()
            ' The old image is fetched before the swap so it can be disposed afterwards. The
            ' identity check stops the new bitmap from being disposed.
            Dim bmp_alt As Image = pic_Erzeuger.BackgroundImage
            pic_Erzeuger.BackgroundImage = bmp_nochmal
            If bmp_alt IsNot Nothing AndAlso bmp_alt IsNot bmp_nochmal Then
                bmp_alt.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Adds dashed vertical lines at x = 0 and x = width - 1 on a copy of the named control's
        ''' Image, then shows the copy as its background image.
        ''' </summary>
        Private Sub drawBorder(ByVal p_picStufe As String)
            Dim bmp_InitStufe As Bitmap
            Dim grf_InitStufe As Graphics
            Dim penBorder As Pen
            Dim X, Y As Integer

            ' p_picStufe is a control name, and the control must be a Galnelio.Controls.PictureBox
            ' whose Image is set.
            X = Me.Controls(p_picStufe).Width
            Y = Me.Controls(p_picStufe).Height
            ' Copying into a new Bitmap leaves the control's own Image unchanged.
            bmp_InitStufe = New Bitmap(TryCast(Me.Controls(p_picStufe), Galnelio.Controls.PictureBox).Image)
            grf_InitStufe = Graphics.FromImage(bmp_InitStufe)
            grf_InitStufe.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            penBorder = New Pen(Color.Black, 1)
            penBorder.DashStyle = Drawing2D.DashStyle.Dash
            grf_InitStufe.DrawLine(penBorder, 0, 0, 0, Y)
            grf_InitStufe.DrawLine(penBorder, X - 1, 0, X - 1, Y)
            Me.Controls(p_picStufe).BackgroundImage = bmp_InitStufe
            grf_InitStufe.Dispose()
            penBorder.Dispose()
        End Sub

        ''' <summary>
        ''' Clicks on a Galnelio picture box open the Verschaltung, together with its count. Clicks
        ''' from any other sender open the Auslegung.
        ''' </summary>
        Protected Sub openAuslegung_click(sender As Object, e As EventArgs)
            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                ' Only the left mouse button raises the event; other buttons do nothing.
                If TryCast(e, MouseEventArgs).Button = System.Windows.Forms.MouseButtons.Left Then
                    RaiseEvent oeffneDieVerschaltung_Auslegung(sender, m_Verschaltung, m_AnzahlVerschaltung)
                End If
            Else
                RaiseEvent oeffneDieAuslegung_Auslegung(sender, m_Verschaltung)
            End If
        End Sub

        ''' <summary>
        ''' Delegates to oeffneVerschaltung_Sub and ignores the sender and arguments.
        ''' </summary>
        Protected Sub openVerschaltung_click(sender As Object, e As EventArgs)
            oeffneVerschaltung_Sub()
        End Sub
    End Class

End Namespace
