' Renders the control's drawing into an off-screen bitmap the size of pbZeichnung, then hands it
' to pbZeichnung.Image. The drawing is a square with one diagonal, centred vertically, plus
' horizontal lead lines at mid-height. Shared state sets the layout: m_Speicher and m_Verschaltung
' decide whether an extra two-bar symbol is drawn and on which side. m_penWidth, m_fontFamily and
' m_strF style the strokes and labels.
#Region " Imports "

Imports System.Drawing.Drawing2D

#End Region

Namespace GUI.Auslegung
    Partial Public Class UserAuslegungItem
        Inherits UserControl

#Region " Methods "

#Region " Zeichnen "

        ''' <summary>
        ''' Zeichnet Stufe 0
        ''' </summary>
        ''' <param name="p_Color">Zeichenfarbe</param>
        Protected Sub zeichneStufe0(ByVal p_Color As Color)

            Dim image As Bitmap
            Dim grafik As Graphics
            Dim rand As Integer
            Dim stift As Object
            Dim rahmen As Object
            Dim halbRand As Integer
            Dim strF As StringFormat
            Dim breite As Integer
            Dim halbeBreite As Integer
            Dim hoehe As Integer
            Dim mitteY As Integer
            Dim xKurzRechts As Integer
            Dim xLangRechts As Integer
            Dim xKurzLinks As Integer
            Dim xLangLinks As Integer

            ' Default margin. It is doubled to 40 when storage and wiring share an inverter type,
            ' which leaves each side room (halbRand 20) for the bar symbol drawn below.
            rand = 20

            If m_Speicher IsNot Nothing AndAlso m_Verschaltung IsNot Nothing AndAlso m_Verschaltung.WechselrichterTyp = m_Speicher.WechselrichterTyp Then
                rand = 40
            End If

            breite = pbZeichnung.Width - rand
            hoehe = pbZeichnung.Height
            ' Example: a width of 200 with rand 40 gives breite 160 and halbeBreite 80. CInt
            ' rounds half to even, so a breite of 181 would give 90.5 and then 90.
            halbeBreite = CInt(breite / 2)
            mitteY = CInt(hoehe / 2)

            image = New Bitmap(pbZeichnung.Width, pbZeichnung.Height)

            ' Reduced only after halbeBreite is taken, because DrawRectangle covers width plus one
            ' pixel. A square of 159 then ends at halbRand + 159, inside the image.
            breite = breite - 1
            halbRand = CInt(rand / 2)

            grafik = Graphics.FromImage(image)
            grafik.Clear(pbZeichnung.BackColor)
            grafik.SmoothingMode = SmoothingMode.AntiAlias

            ' The square is breite on each side and centred on mitteY. When the box is shorter
            ' than it is wide, the bitmap clips its top and bottom.
            rahmen = New Rectangle(halbRand, mitteY - halbeBreite, breite, breite)
            stift = New Pen(p_Color, m_penWidth)

            grafik.DrawRectangle(CType(stift, Pen), CType(rahmen, Rectangle))
            ' Diagonal from the top-right corner to the bottom-left corner of the square.
            grafik.DrawLine(stift, halbRand + breite, mitteY - halbeBreite, halbRand, mitteY + halbeBreite - 1)

            If m_Speicher IsNot Nothing AndAlso m_Verschaltung IsNot Nothing AndAlso m_Verschaltung.WechselrichterTyp = m_Speicher.WechselrichterTyp Then

                ' An AC system puts the bar symbol on the right; otherwise it goes on the left.
                If m_Speicher.Berechnungssystem.Equals(Galnelio.Typ.PVSpeicherBerechnungssystem.AC_SYSTEM) Then

                    grafik.DrawLine(stift, 0, mitteY, halbRand, mitteY)

                    ' With halbRand 20 and halbeBreite 80, the square edge is at 180, the bars at
                    ' 188 and 192, and the lead line ends at 200, the full width.
                    xKurzRechts = halbRand + halbeBreite * 2 + CInt(halbRand / 2) - 2
                    xLangRechts = halbRand + halbeBreite * 2 + CInt(halbRand / 2) + 2

                    grafik.DrawLine(stift, halbRand + halbeBreite * 2, mitteY, xKurzRechts, mitteY)
                    grafik.DrawLine(stift, xLangRechts, mitteY, 2 * halbRand + 2 * halbeBreite, mitteY)
                    ' The short bar spans mitteY plus or minus halbRand/2; the long one spans plus
                    ' or minus halbRand.
                    grafik.DrawLine(stift, xKurzRechts, mitteY - CInt(halbRand / 2), xKurzRechts, mitteY + CInt(halbRand / 2))
                    grafik.DrawLine(stift, xLangRechts, mitteY - halbRand, xLangRechts, mitteY + halbRand)

                Else

                    ' The left variant mirrors this: bars at 8 and 12, with leads from 0 to 8 and
                    ' from 12 to 20. A right lead line is still drawn.
                    xKurzLinks = CInt(halbRand / 2) - 2
                    xLangLinks = CInt(halbRand / 2) + 2

                    grafik.DrawLine(stift, halbRand + halbeBreite * 2, mitteY, 2 * halbRand + 2 * halbeBreite, mitteY)
                    grafik.DrawLine(stift, 0, mitteY, xKurzLinks, mitteY)
                    grafik.DrawLine(stift, xLangLinks, mitteY, halbRand, mitteY)
                    grafik.DrawLine(stift, xKurzLinks, mitteY - CInt(halbRand / 2), xKurzLinks, mitteY + CInt(halbRand / 2))
                    grafik.DrawLine(stift, xLangLinks, mitteY - halbRand, xLangLinks, mitteY + halbRand)

                End If

            Else

                ' Without a matching storage and wiring pair, only the left lead line is drawn.
                grafik.DrawLine(stift, 0, mitteY, halbRand, mitteY)

            End If

            ' One format object is reused for both labels. The first label is anchored top-left
            ' and inset by halbRand/2.
            strF = New StringFormat
            strF.Alignment = StringAlignment.Near
            strF.LineAlignment = StringAlignment.Near

            Using schrift As New Font(m_fontFamily, 9), pinsel As New SolidBrush(p_Color)
                grafik.DrawString("", _
                                  schrift, _
                                  pinsel, _
                                  New Rectangle(CInt(rahmen.X + halbRand / 2), CInt(rahmen.Y), CInt(rahmen.Width), CInt(rahmen.Height)), _
                                  strF)
            End Using

            ' The second label is anchored bottom-right, with its box shortened by halbRand/2.
            strF.Alignment = StringAlignment.Far
            strF.LineAlignment = StringAlignment.Far

            Using schrift As New Font("", 9), pinsel As New SolidBrush(p_Color)
                grafik.DrawString("", _
                                  schrift, _
                                  pinsel, _
                                  New Rectangle(CInt(rahmen.X), CInt(rahmen.Y), CInt(rahmen.Width - halbRand / 2), CInt(rahmen.Height)), _
                                  strF)
            End Using

            ' A gray 6-point label is drawn only when wiring is set, using the shared m_strF
            ' layout over the full height plus 3.
            If m_Verschaltung IsNot Nothing Then
                Using schrift As New Font(m_fontFamily, 6), pinsel As New SolidBrush(Color.Gray)
                    grafik.DrawString("", _
                                      schrift, _
                                      pinsel, _
                                      New Rectangle(halbRand, 0, breite, hoehe + 3), _
                                      m_strF)
                End Using
            End If

            ' The pen and Graphics are released here. The bitmap is not, since pbZeichnung keeps
            ' it as its image.
            CType(stift, Pen).Dispose()
            grafik.Dispose()

            pbZeichnung.Image = image

        End Sub

#End Region

#End Region

    End Class

End Namespace
