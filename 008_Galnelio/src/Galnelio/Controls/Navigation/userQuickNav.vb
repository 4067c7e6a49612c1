' A user control toggles between a large and a small size when its banner button panel is clicked,
' and moves vertically by a fixed offset each time it changes size. drawMinimize and drawMaximize
' both repaint the control's background as a bitmap, with a frame on the top, left and right
' edges, and both paint a glyph into the button panel. Each glyph shows the action the next click
' will perform. The mouse enter and leave handlers redraw the same glyph in a highlight or default
' color. The size pair and the offset must hold their values before the first click, because the
' toggle compares Me.Size against them by exact equality.
Namespace Galnelio.Controls.Navigation
Partial Public Class UserQuickNav
    Public Event AktiviereStuecklisteVonProjektMonitor(ByVal sender As Control)
    Public Event PeakPreisChangedVonProjektMonitor(ByVal sender As Control, ByVal p_price As Decimal)
    Public Event PreisChangedVonProjektMonitor(ByVal sender As Control, ByVal p_price As Decimal)
    Public Event LeistungChangedVonProjektMonitor(ByVal sender As Control, ByVal p_power As Decimal)
    Public Event ErtragChangedVonProjektMonitor(ByVal sender As Control, ByVal p_power As Decimal)

    ''' <summary>
    ''' Me.Size is compared to these by equality. A size that equals neither makes a click grow the
    ''' control, and makes hovering draw the minimize glyph.
    ''' </summary>
    Dim m_sizeSmall, m_sizeLarge As Size
    Dim m_Yoffset As Integer

#Region "Eigenschaften"

    ''' <summary>
    ''' Set only in MouseLeave: False while the control is small, True otherwise.
    ''' </summary>
    Public aktive As Boolean

#End Region

    ''' <summary>
    ''' The old image is disposed only after the new one is assigned, so the control never holds a
    ''' disposed image. The identity check stops a bitmap from being disposed while it is still in
    ''' use when the same instance is passed again.
    ''' </summary>
    Private Shared Sub replaceBackgroundImage(ByVal p_control As Control, ByVal p_image As Image)
        Dim oldImage As Image = p_control.BackgroundImage
        p_control.BackgroundImage = p_image
        If oldImage IsNot Nothing AndAlso oldImage IsNot p_image Then oldImage.Dispose()
    End Sub

    Private Sub drawMinimize(Optional ByVal p_highlight As Boolean = False)
        Dim tempimage As Bitmap
        Dim tempgrafic As Graphics
        ' Pins the button to the top right corner with a 2 pixel margin. For a 300 wide control
        ' and a 16 wide panel, X is 300 - 16 - 2 = 282.
        Me.panBannerShow.Location = New Point(Me.Size.Width - Me.panBannerShow.Width - 2, 2)
        Me.setMyBaseBackColor(Style.Color.Allgemein.getInhaltBackcolor)
        ' The bitmap matches the control's current size, so it must be rebuilt after every resize.
        ' That is why the click handler calls a draw method right after changing Size.
        tempimage = New Bitmap(Me.Width, Me.Height)
        tempgrafic = Graphics.FromImage(tempimage)
        tempgrafic.Clear(Me.BackColor)
        Using framePen As New Pen(Style.Color.Registerkarten.getRegisterkartenTopBordercolor)
            tempgrafic.DrawLine(framePen, 0, 0, Me.Width - 1, 0)
            tempgrafic.DrawLine(framePen, 0, 0, 0, Me.Height - 1)
            tempgrafic.DrawLine(framePen, Me.Width - 1, 0, Me.Width - 1, Me.Height - 1)
        End Using
        tempgrafic.Dispose()
        replaceBackgroundImage(Me, tempimage)

        tempimage = New Bitmap(Me.panBannerShow.Width, Me.panBannerShow.Height)
        tempgrafic = Graphics.FromImage(tempimage)
        ' Both branches draw the same outer border and the same bottom bar. Only the pen color
        ' differs.
        If p_highlight = True Then
            Using glyphPen As New Pen(Style.Color.ButtonMinMax.getMaxMinButtonAktiveBordercolor)
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(0, 0, Me.panBannerShow.Width - 1, Me.panBannerShow.Height - 1))
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(2, Me.panBannerShow.Height - 7, Me.panBannerShow.Width - 5, Me.panBannerShow.Height - 9))
            End Using
        Else
            Using glyphPen As New Pen(Style.Color.ButtonMinMax.getMaxMinButtonDefaultBordercolor)
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(0, 0, Me.panBannerShow.Width - 1, Me.panBannerShow.Height - 1))
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(2, Me.panBannerShow.Height - 7, Me.panBannerShow.Width - 5, Me.panBannerShow.Height - 9))
            End Using
        End If
        tempgrafic.Dispose()
        replaceBackgroundImage(Me.panBannerShow, tempimage)
        Me.panBannerShow.BringToFront()

    End Sub

    Private Sub drawMaximize(Optional ByVal p_highlight As Boolean = False)
        Dim tempimage As Bitmap
        Dim tempgrafic As Graphics
        Me.panBannerShow.Location = New Point(Me.Size.Width - Me.panBannerShow.Width - 2, 2)
        Me.setMyBaseBackColor(Style.Color.Allgemein.getInhaltBackcolor)
        tempimage = New Bitmap(Me.Width, Me.Height)
        tempgrafic = Graphics.FromImage(tempimage)
        tempgrafic.Clear(Me.BackColor)
        Using framePen As New Pen(Style.Color.Registerkarten.getRegisterkartenTopBordercolor)
            tempgrafic.DrawLine(framePen, 0, 0, Me.Width - 1, 0)
            tempgrafic.DrawLine(framePen, 0, 0, 0, Me.Height - 1)
            tempgrafic.DrawLine(framePen, Me.Width - 1, 0, Me.Width - 1, Me.Height - 1)
        End Using
        tempgrafic.Dispose()
        replaceBackgroundImage(Me, tempimage)

        tempimage = New Bitmap(Me.panBannerShow.Width, Me.panBannerShow.Height)
        tempgrafic = Graphics.FromImage(tempimage)
        If p_highlight = True Then
            Using glyphPen As New Pen(Style.Color.ButtonMinMax.getMaxMinButtonAktiveBordercolor)
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(0, 0, Me.panBannerShow.Width - 1, Me.panBannerShow.Height - 1))
                ' Inner square inset by 2 pixels. For a 16x16 panel this gives Rectangle(2, 2, 11,
                ' 11), which covers pixels 2 to 13 and leaves a 1 pixel gap inside the outer
                ' border at 0 and 15.
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(2, 2, Me.panBannerShow.Width - 5, Me.panBannerShow.Height - 5))
            End Using
        Else
            Using glyphPen As New Pen(Style.Color.ButtonMinMax.getMaxMinButtonDefaultBordercolor)
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(0, 0, Me.panBannerShow.Width - 1, Me.panBannerShow.Height - 1))
                tempgrafic.DrawRectangle(glyphPen, New Rectangle(2, 2, Me.panBannerShow.Width - 5, Me.panBannerShow.Height - 5))
            End Using
        End If
        tempgrafic.Dispose()
        replaceBackgroundImage(Me.panBannerShow, tempimage)
        Me.panBannerShow.BringToFront()

    End Sub

#Region "Events"

    Private Sub panBannerShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panBannerShow.Click
        ' Shrinking moves the control down by m_Yoffset, and growing moves it up by the same
        ' amount. Repeated toggles therefore return it to its original Y position.
        If Me.Size = m_sizeLarge Then
            Me.Size = m_sizeSmall
            Me.Location = New Point(Me.Location.X, Me.Location.Y + m_Yoffset)
            ' Once small, the button offers to maximize. Once large, it offers to minimize.
            Me.drawMaximize()
        Else
            Me.Size = m_sizeLarge
            Me.Location = New Point(Me.Location.X, Me.Location.Y - m_Yoffset)
            Me.drawMinimize()
        End If
    End Sub

    Private Sub panBannerShow_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles panBannerShow.MouseEnter
        Me.Cursor = Cursors.Hand
        ' Redraws the glyph for the current state in the highlight color, so hover feedback
        ' matches whatever the click handler last drew.
        If Me.Size = m_sizeSmall Then
            Me.drawMaximize(True)
        Else
            Me.drawMinimize(True)
        End If
    End Sub

    Private Sub panBannerShow_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles panBannerShow.MouseLeave
        Me.Cursor = Cursors.Default
        ' Restores the default glyph color and records the size state in aktive.
        If Me.Size = m_sizeSmall Then
            Me.drawMaximize(False)
            Me.aktive = False
        Else
            Me.drawMinimize(False)
            Me.aktive = True
        End If
    End Sub
#End Region

#Region "Sprache"
    Public Overrides Sub setLanguage()
        ' The tooltip text is looked up through the language resources each time the language is
        ' applied.
        ModPVscout.SetToolTip(Me.panBannerShow, Global.PVscout.Sprache.Sprache.getText(Galnelio.Globals.Enums.PVBasicLageText.en_maximize))
    End Sub
#End Region

End Class
End Namespace
