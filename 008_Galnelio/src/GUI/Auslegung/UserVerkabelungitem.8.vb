' Draws cable overlays onto the stage pictures of a wiring item and handles its click events. For
' the MV1-to-MV2 and MV2-to-PV links, each drawing routine first redraws its stage image, then, if
' the cable object exists, draws a slash through the image centre and writes a length beside it.
' The drawing routines share the string format m_strfWR, switching it to Near alignment for the
' label and back to Center afterwards. drawBorder adds gray dashed edges to one or two picture
' boxes looked up by control name. The handlers either open or reuse one wiring dialog, or raise
' events that hand the wiring, or a request for valid cables with setzeGueltigeKabel as the
' callback, to whoever listens.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports Galnelio.Typ

Namespace GUI.Auslegung


    Partial Public Class UserVerkabelungitem
        Inherits UserAuslegungItem
#Region "Membervariables"

#End Region

#Region "Verkabelungsfunktionen"


        ''' <summary>
        ''' Redraws stage 2/3 in the given colour, then, if an MV1-to-MV2 cable exists, marks it
        ''' with a slash and its single length.
        ''' </summary>
        Private Sub zeichneMV1toMV2Kabel(ByVal p_color As System.Drawing.Color)

            Dim minDiff As Integer = 1

            Dim g As Graphics

            Dim strich_stufe
            Dim x1 As Integer
            Dim y1 As Integer
            Dim bmWR As Bitmap

            Dim row As Integer

            ' The stage is redrawn before the null check, so it is refreshed even when there is no
            ' cable; the pen created below is disposed on that early exit too.
            zeichneStufe23(p_color)

            x1 = 0
            y1 = 0

            strich_stufe = New Pen(p_color, m_penWidth)
            row = 0

            If m_Verschaltung.KabelMV1zuMV2 Is Nothing Then
                CType(strich_stufe, Pen).Dispose()
                Exit Sub
            End If

            ' Drawing goes onto the bitmap object picStufe23 already holds, and the same object is
            ' assigned back at the end so the box shows the result.
            bmWR = CType(picStufe23.Image, Bitmap)
            g = Graphics.FromImage(bmWR)
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' CInt rounds halves to even, so a 121 by 80 image gives x1 = 60 (from 60.5) and y1 =
            ' 40.
            x1 = CInt(bmWR.Width / 2)
            y1 = CInt(bmWR.Height / 2)

            ' The slash runs from upper right to lower left, m_offsetStrichHalbeX and
            ' m_offsetStrichHalbeY either side of the centre.
            g.DrawLine(strich_stufe, x1 + m_offsetStrichHalbeX, y1 - m_offsetStrichHalbeY, x1 - m_offsetStrichHalbeX, y1 + m_offsetStrichHalbeY)

            m_strfWR.Alignment = StringAlignment.Near
            Using f As New Font(m_fontFamily, 6), b As New SolidBrush(p_color)
                ' The label box starts 2 pixels left of the slash's upper end and sits one label
                ' height plus 2 pixels above it, 10 times the half-offset wide.
                g.DrawString(CStr(m_Verschaltung.KabelMV1zuMV2.Laenge), f, b, New Rectangle(x1 + m_offsetStrichHalbeX - 2, y1 - m_offsetStrichHalbeY - c_fontSizeDescriptionKabel - 2, 10 * m_offsetStrichHalbeX, c_fontSizeDescriptionKabel), m_strfWR)
            End Using
            ' Restoring Center matters because m_strfWR is shared with other text drawing in the
            ' class.
            m_strfWR.Alignment = StringAlignment.Center
            g.Dispose()
            CType(strich_stufe, Pen).Dispose()

            picStufe23.Image = bmWR

        End Sub


        ''' <summary>
        ''' Same steps as zeichneMV1toMV2Kabel for stage 4/5, except the label shows the summed
        ''' length of all string cables.
        ''' </summary>
        Private Sub zeichneMV2toPVKabel(ByVal p_color As System.Drawing.Color)

            Dim g As Graphics

            Dim strich_stufe
            Dim summeLaenge As Integer
            Dim x1 As Integer
            Dim y1 As Integer
            Dim bmPV As Bitmap

            Dim i As Integer

            zeichneStufe45(False, p_color)

            x1 = 0
            y1 = 0

            strich_stufe = New Pen(p_color, m_penWidth)
            summeLaenge = 0

            If m_Verschaltung.KabelMV2zuPV Is Nothing Then
                CType(strich_stufe, Pen).Dispose()
                Exit Sub
            End If

            bmPV = CType(picStufe45.Image, Bitmap)

            ' Summe der Kabellaengen aller Straenge
            For i = 0 To m_Verschaltung.KabelMV2zuPV.Kabel.GetLength(0) - 1
                ' Empty slots in the first dimension of Kabel are skipped, so lengths 12, Nothing
                ' and 8 give summeLaenge = 20.
                If m_Verschaltung.KabelMV2zuPV.Item(i) IsNot Nothing Then
                    summeLaenge = summeLaenge + m_Verschaltung.KabelMV2zuPV.Item(i).Laenge
                End If
            Next

            g = Graphics.FromImage(bmPV)
            g.SmoothingMode = SmoothingMode.AntiAlias

            x1 = CInt(bmPV.Width / 2)
            y1 = CInt(bmPV.Height / 2)

            g.DrawLine(strich_stufe, x1 + m_offsetStrichHalbeX, y1 - m_offsetStrichHalbeY, x1 - m_offsetStrichHalbeX, y1 + m_offsetStrichHalbeY)

            m_strfWR.Alignment = StringAlignment.Near
            Using f As New Font(m_fontFamily, 6), b As New SolidBrush(p_color)
                g.DrawString(CStr(summeLaenge), f, b, New Rectangle(x1 + m_offsetStrichHalbeX - 2, y1 - m_offsetStrichHalbeY - c_fontSizeDescriptionKabel - 2, 10 * m_offsetStrichHalbeX, c_fontSizeDescriptionKabel), m_strfWR)
            End Using
            m_strfWR.Alignment = StringAlignment.Center
            g.Dispose()
            CType(strich_stufe, Pen).Dispose()

            picStufe45.Image = bmPV

        End Sub


        ''' <summary>
        ''' Draws dashed gray borders on the picture boxes named by the arguments; each image is
        ''' copied, drawn on and assigned back. Any exception, such as an unknown control name, is
        ''' shown in a message box.
        ''' </summary>
        Private Sub drawBorder(ByVal p_picStufeLeft As String, Optional ByVal p_picStufeRight As String = "")

            Try
                Dim pic_stufe As Bitmap

                Dim pic_stufeRight As Bitmap

                Dim g1 As Graphics
                Dim g2 As Graphics
                Dim p As Pen

                Dim dx, dy As Integer
                Dim dxRight, dyRight As Integer

                ' Line positions come from the control size, not the image size, so they assume
                ' the image fills the box.
                dx = Me.Controls(p_picStufeLeft).Width
                dy = Me.Controls(p_picStufeLeft).Height

                pic_stufeRight = Nothing
                g2 = Nothing

                If p_picStufeRight <> "" Then
                    dxRight = Me.Controls(p_picStufeRight).Width
                    dyRight = Me.Controls(p_picStufeRight).Height
                End If

                pic_stufe = New Bitmap(TryCast(Me.Controls(p_picStufeLeft), Galnelio.Controls.PictureBox).Image)

                If p_picStufeRight <> "" Then
                    pic_stufeRight = New Bitmap(TryCast(Me.Controls(p_picStufeRight), Galnelio.Controls.PictureBox).Image)
                    g2 = Graphics.FromImage(pic_stufeRight)
                    g2.SmoothingMode = SmoothingMode.AntiAlias
                End If

                g1 = Graphics.FromImage(pic_stufe)
                g1.SmoothingMode = SmoothingMode.AntiAlias

                p = New Pen(Color.Gray, 1)
                p.DashStyle = DashStyle.Dash

                ' With no right name, or the same name twice, both edges go into the left image;
                ' otherwise the left edge goes left and the right edge into the right image.
                If p_picStufeLeft = p_picStufeRight Or p_picStufeRight = "" Then
                    ' Rand links und rechts in derselben Stufe
                    g1.DrawLine(p, 1, 0, 1, dy)
                    g1.DrawLine(p, dx - 1, 0, dx - 1, dy)
                    CType(Me.Controls(p_picStufeLeft), Galnelio.Controls.PictureBox).Image = pic_stufe

                ElseIf p_picStufeRight <> "" Then
                    ' Rand links in der linken Stufe, rechts in der rechten Stufe
                    g1.DrawLine(p, 1, 0, 1, dy)
                    g2.DrawLine(p, dxRight - 1, 0, dxRight - 1, dyRight)
                    CType(Me.Controls(p_picStufeLeft), Galnelio.Controls.PictureBox).Image = pic_stufe
                    CType(Me.Controls(p_picStufeRight), Galnelio.Controls.PictureBox).Image = pic_stufeRight

                End If
                g1.Dispose()
                If g2 IsNot Nothing Then g2.Dispose()
                p.Dispose()

            Catch ex As Exception
                MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
            End Try

        End Sub

#End Region

#Region "eventhandlers"

        Private Sub openVerschaltung_Verkabelung_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

            Try
                ' Only one dialog is kept; a new one is built when none exists or the previous one
                ' was closed and disposed, otherwise the open one is brought forward.
                If m_frmDialogVerschaltung Is Nothing OrElse m_frmDialogVerschaltung.IsDisposed Then
                    m_frmDialogVerschaltung = New FrmVerschaltung(m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer, Me.FindForm)
                    m_frmDialogVerschaltung.Show()
                Else
                    m_frmDialogVerschaltung.BringToFront()
                End If

            Catch ex As Exception
                MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
            End Try

        End Sub

        Private Sub openAuslegung_Verkabelung_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

            ' Clicks on a picture box react only to the left mouse button; any other sender raises
            ' the event unconditionally.
            If TypeOf sender Is Galnelio.Controls.PictureBox Then

                If TryCast(e, MouseEventArgs).Button = MouseButtons.Left Then
                    RaiseEvent oeffneDieAuslegung_Verkabelung(sender, Me.m_Verschaltung)
                End If

            Else

                RaiseEvent oeffneDieAuslegung_Verkabelung(sender, Me.m_Verschaltung)

            End If
        End Sub


        ''' <summary>
        ''' Asks listeners for valid cables between WR and PV for this wiring index; the answer
        ''' comes back through setzeGueltigeKabel.
        ''' </summary>
        Private Sub openVerkabelungWRbisPV_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                If TryCast(e, MouseEventArgs).Button = MouseButtons.Left Then

                    ' The wait cursor is set only on the picture-box path, before the request is
                    ' raised.
                    Me.Cursor = Cursors.WaitCursor
                    RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.PV)

                End If
            Else

                RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.PV)

            End If
        End Sub


#End Region

    End Class
End Namespace
