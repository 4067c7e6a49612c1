' Handles the string-wiring (Strangverschaltung) state and rendering for a PVModul. Two menu
' handlers forward clicks as events, and setStrangverschaltung and reSetStrangverschaltung write
' the state. The value -1 means "not set" for color, numbers and inverter indices.
' isStrangverschaltungGueltig and drawStrangverschaltung both test for that -1. The draw routine
' paints into a control-sized bitmap and hands it to drawPicture.
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Enumeration
Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Typ

Namespace Controls
Partial Public Class PVModul
    Inherits Item

    Private Sub strangverschaltungAutomatikVertikaleVerschaltung_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender must be a MenuItem, otherwise CType throws InvalidCastException before the
        ' event is raised.
        RaiseEvent eventStarteAutomatikVertikaleVerschaltung(CType(sender, Zeichnung.Controls.Menue.MenuItem), e)
    End Sub

    Private Sub strangverschaltungHotizontaleVerschaltung_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent eventStarteAutomatikHotizontaleVerschaltung(CType(sender, Zeichnung.Controls.Menue.MenuItem), e)
    End Sub

    Private Sub drawStrangverschaltung()
        ' Any exception inside this block ends drawing silently, so drawPicture is not reached for
        ' that call.
        Try
            Dim sf = New StringFormat()
            sf.LineAlignment = StringAlignment.Near
            sf.Alignment = StringAlignment.Near

            ' A Bitmap with a zero or negative dimension throws, so drawing stops here instead.
            If Me.Width <= 0 Or Me.Height <= 0 Then
                Exit Sub
            End If

            Dim bmp As Bitmap = New Bitmap(Me.Width, Me.Height)
            Dim g As Graphics = Graphics.FromImage(bmp)

            ' Either value being set selects the colored branch. If only the number is set,
            ' Color.FromArgb(-1) yields opaque white.
            If Me.m_StrangColor <> -1 OrElse Me.m_StrangNummerFortlaufend <> -1 Then
                If Me.parentRoofElemente.parentRoof.isPvPlanerModus() Then
                    Dim hbStrang As HatchBrush
                    ' Hatch direction alternates by parity: number 3 gives upward diagonals, 4
                    ' gives downward. A negative odd number has a nonzero remainder and also goes
                    ' upward.
                    If Me.m_StrangNummerFortlaufend Mod 2 <> 0 Then
                        hbStrang = New HatchBrush(HatchStyle.LightUpwardDiagonal, textColor, Color.FromArgb(m_StrangColor))
                    Else
                        hbStrang = New HatchBrush(HatchStyle.LightDownwardDiagonal, textColor, Color.FromArgb(m_StrangColor))
                    End If
                    ' The fill starts at (1,1) and shrinks by the m_Penseleted pen width, which
                    ' leaves room for the selection outline.
                    g.FillRectangle(hbStrang, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))))
                Else
                    Dim sbStrang As SolidBrush = New SolidBrush(Color.FromArgb(m_StrangColor))
                    g.FillRectangle(sbStrang, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))))
                End If

                ' Marked string elements get a thicker 1.0 pen in colorStrangFirstPdf instead of
                ' the default 0.5 outline.
                Dim s As Pen = New Pen(colorBsp, 0.5F)
                If Me.isStrangElement() Then
                    s = New Pen(colorStrangFirstPdf, 1.0F)
                End If
                g.DrawRectangle(s, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))))

                If Me.isStrangElement() Then
                    ' The 5x5 marker starts at x = -1, so one column falls outside the bitmap at
                    ' the bottom-left corner.
                    g.FillRectangle(bgColorStrangNotSet, New Rectangle(New Point(-1, Me.Height - 5), New Size(5, 5)))
                End If

                If Me.parentRoofElemente.Dachmodus = enumDachModus.Strangverschaltung Then
                    ' The label joins the 1-based string and inverter numbers with no separator.
                    ' StrangNummerWR 0 and WRNummer 1 give "12". Font size is 13 times
                    ' ScaleFactor, so a factor of 0.5 gives 6.5.
                    Dim textSize As SizeF = g.MeasureString("" & (Me.StrangNummerWR + 1).ToString() & "" & (Me.WRNummer + 1).ToString(), New Font("", 13.0F * Me.parentRoofElemente.ScaleFactor))
                    ' The background box is sized to the measured text, so it grows with the scale
                    ' factor.
                    g.FillRectangle(bgStrang, New Rectangle(New Point(1, 1), New Size(CInt(textSize.Width), CInt(textSize.Height))))
                    g.DrawRectangle(New Pen(colorBsp, 0.5F), New Rectangle(New Point(1, 1), New Size(CInt(textSize.Width), CInt(textSize.Height))))
                    g.DrawString("" & (Me.StrangNummerWR + 1).ToString() & "" & (Me.WRNummer + 1).ToString(), New Font("", 13.0F * Me.parentRoofElemente.ScaleFactor), textBrush, New RectangleF(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))), sf)
                End If
            Else
                ' Unset modules get a trellis hatch in colorStrangNotSet over textColor.
                Dim hbNichtGesetzt As HatchBrush = New HatchBrush(HatchStyle.Trellis, colorStrangNotSet, textColor)
                g.FillRectangle(hbNichtGesetzt, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))))

                Dim p As Pen = New Pen(colorBsp, 0.5F)
                g.DrawRectangle(p, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))))

                If Me.isStrangElement() Then
                    g.FillRectangle(bgColorStrangNotSet, New Rectangle(New Point(-1, Me.Height - 5), New Size(5, 5)))
                End If
            End If

            Me.drawPicture(bmp)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Sets everything back to the -1 / Nothing sentinels, which makes isStrangverschaltungGueltig
    ''' return False. StrangVerschaltungFortlaufendeModulnummer is left unchanged.
    ''' </summary>
    Public Sub reSetStrangverschaltung()
        Me.m_StrangNummerFortlaufend = -1
        m_StrangColor = -1
        Me.Wechselrichter = Nothing
        Me.WRNummer = -1
        Me.StrangNummerWR = -1
    End Sub

    Public Sub setStrangverschaltung(p_color As Color, p_StrangNummerFortlaufend As Integer, p_Wechselrichter As IWechselrichter, p_StrangNummerWR As Integer, p_WRNummer As Integer, p_StrangVerschaltungFortlaufendeModulnummer As Integer, p_StrangVerschaltungAuslegungsRichtung As Richtung, p_wurdeModulGetauscht As Boolean)
        ' Converts the color to its ARGB integer and delegates. The Integer overload already calls
        ' reSetHighLight, so it runs twice on this path.
        setStrangverschaltung(p_color.ToArgb(), p_StrangNummerFortlaufend, p_Wechselrichter, p_StrangNummerWR, p_WRNummer, p_StrangVerschaltungFortlaufendeModulnummer, p_StrangVerschaltungAuslegungsRichtung, p_wurdeModulGetauscht)
        reSetHighLight()

    End Sub

    Public Sub setStrangverschaltung(p_StrangColor As Integer, p_StrangNummerFortlaufend As Integer, p_Wechselrichter As IWechselrichter, p_StrangNummerWR As Integer, p_WRNummer As Integer, p_StrangVerschaltungFortlaufendeModulnummer As Integer, p_StrangVerschaltungAuslegungsRichtung As Richtung, p_wurdeModulGetauscht As Boolean)
        Me.m_StrangNummerFortlaufend = p_StrangNummerFortlaufend
        m_StrangColor = p_StrangColor
        Me.Wechselrichter = p_Wechselrichter
        Me.WRNummer = p_WRNummer
        Me.StrangNummerWR = p_StrangNummerWR

        ' A value of -1 or lower keeps the previous running module number, while every other field
        ' is overwritten.
        If p_StrangVerschaltungFortlaufendeModulnummer > -1 Then
            Me.StrangVerschaltungFortlaufendeModulnummer = p_StrangVerschaltungFortlaufendeModulnummer
        End If
        Me.StrangVerschaltungAuslegungsRichtung = p_StrangVerschaltungAuslegungsRichtung

        ' When the module was swapped, it is removed from the first string by ModulID through the
        ' parent element collection.
        If p_wurdeModulGetauscht Then
            parentRoofElemente.entferneModulAusErstemStrang(Me.ModulID, False)
        End If
        reSetHighLight()
    End Sub

    ''' <summary>
    ''' Returns True only when all five string values are set, meaning none of them still holds -1
    ''' or Nothing.
    ''' </summary>
    Public Function isStrangverschaltungGueltig() As Boolean
        If Me.m_StrangNummerFortlaufend = -1 Then
            Return False
        End If
        If Me.m_StrangColor = -1 Then
            Return False
        End If
        If Me.m_StrangNummerWR = -1 Then
            Return False
        End If
        If Me.m_Wechselrichter Is Nothing Then
            Return False
        End If
        If Me.m_WRNummer = -1 Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Folds an angle into 0..360 by repeated addition or subtraction. For example, -30 becomes 330
    ''' and 725 becomes 5, while exactly 360 stays 360. Each loop pass moves the angle by one full
    ''' turn.
    ''' </summary>
    Private Function rechneAuf360Grad(ret As Double) As Double
        While ret < 0
            ret += 360
        End While
        While ret > 360
            ret -= 360
        End While
        Return ret
    End Function

End Class
End Namespace
