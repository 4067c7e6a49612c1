' Shows a picture inside a painted frame and makes it act as a radio button among sibling
' RadioButtonPicture controls that share the same parent. Assigning Image sizes the control to the
' picture plus a 5-pixel margin. It fills two child picture boxes, one with the picture and one
' with a greyed copy, and attaches the mouse handlers once. Every state change (checked, enabled,
' hover, press) first picks the current frame colors from the state color fields and then calls
' DoPaint. DoPaint draws the background bitmap in the old or new style. In the new style it also
' swaps the shown picture between the original and a grey veiled copy, keeping the original in
' picOrginal.
Imports System.ComponentModel
Imports Galnelio.Interface
Namespace Galnelio.Controls.RadioButton
<DefaultEvent("CheckedChanged")> Public Class RadioButtonPicture
    Inherits PictureBoxLanguage
    Implements Galnelio.Controls.IReloadable

    Public Delegate Sub CheckedChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised by the Checked setter on every assignment, even when the value does not change, with
    ''' Nothing as the event arguments.
    ''' </summary>
    Public Event CheckedChanged As CheckedChangedEventHandler
    Public Delegate Sub OnClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised for clicks on an enabled control before the checked state changes, including when it
    ''' is already checked.
    ''' </summary>
    Public Event OnClick As OnClickEventHandler
    ''' <summary>
    ''' Current fill and border colors read by the painters; the state handlers overwrite them just
    ''' before each repaint.
    ''' </summary>
    Private m_frameBackColor As System.Drawing.Color
    Private m_frameBorderColor As System.Drawing.Color

    ''' <summary>
    ''' Fixed color pairs for each visual state; the handlers copy one pair into the current frame
    ''' colors.
    ''' </summary>
    Dim c_mouseLeaveBorderColor As Color
    Dim c_mouseLeaveBackColor As Color
    Dim c_defaultBackColor As Drawing.Color
    Dim c_defaultBorderColor As Drawing.Color
    Dim c_aktiveBackColor As Drawing.Color
    Dim c_aktiveBorderColor As Drawing.Color
    Dim c_mouseEnterBackColor As Drawing.Color
    Dim c_mouseEnterBorderColor As Drawing.Color
    Dim c_mouseDownBackColor As Drawing.Color
    Dim c_mouseDownBorderColor As Drawing.Color
    Dim c_enabledBackColor As Drawing.Color
    Dim c_enabledBorderColor As Drawing.Color
    ''' <summary>
    ''' Pressed offset in pixels: 1 while the mouse is down, otherwise 0; it shifts the picture
    ''' boxes and the inner frame.
    ''' </summary>
    Dim m_offsetTopAndLeft As Integer
    Dim m_sizeXAndYDivMousEnter As Integer

#Region "Implementierung Interface IReloadable"
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
        ' Goes through the Checked setter, so CheckedChanged is raised.
        Me.Checked = False
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
    End Sub
#End Region

    ''' <summary>
    ''' tmpPictureBox shows the picture and tmpPictureBoxDisabled a greyed copy at the same place;
    ''' the enabled state decides which one is brought to the front.
    ''' </summary>
    Private WithEvents tmpPictureBox As System.Windows.Forms.PictureBox
    Private tmpPictureBoxDisabled As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Non-Nothing exactly while the veiled copy is displayed; it holds the original picture so it
    ''' can be restored.
    ''' </summary>
    Private picOrginal As Bitmap
    ''' <summary>
    ''' Guards Me_ImageAdded so handlers are attached once, however often Image is set, including
    ''' the veil swaps.
    ''' </summary>
    Private m_handlersAdded As Boolean
    ''' <summary>
    ''' Last background bitmap drawn by DoPaintNew, kept so it can be disposed when the next one
    ''' replaces it.
    ''' </summary>
    Private m_paintedBackground As Bitmap
    Public Shadows Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property
    Public Shadows Property Image() As Image
        Get
            ' While the veil is shown, callers get the original picture, not its grey copy.
            If picOrginal IsNot Nothing Then Return picOrginal
            Return tmpPictureBox.Image
        End Get
        Set(ByVal value As Image)
            ' Goes through the full image setup: resizing, grey copy, frame colors and repaint.
            Me_ImageAdded(value)
        End Set
    End Property


    Public Sub setBackgroundImage(ByVal p_img As Drawing.Image)
        Me.BackgroundImage = p_img
    End Sub


    Public Function getBackgroundImage() As Drawing.Image
        Return Me.BackgroundImage
    End Function


    ''' <summary>
    ''' Only this control's event is suppressed; siblings are unchecked through their Checked
    ''' setter, so they raise CheckedChanged themselves.
    ''' </summary>
    Public Sub setCheckedWithoutEvent(ByVal value As Boolean)
        If value = True Then
            ' es wird angeklickt
            ' nun erst die anderen default-en
            uncheckOthers()
        End If
        m_checked = value

        If m_checked = True Then
            m_frameBackColor = c_aktiveBackColor
            m_frameBorderColor = c_aktiveBorderColor
        Else
            ' es wird abgewählt
            m_frameBackColor = c_defaultBackColor
            m_frameBorderColor = c_defaultBorderColor
        End If

        ' A disabled control always shows the disabled colors, whatever its checked state.
        If Me.Enabled = False Then
            m_frameBackColor = c_enabledBackColor
            m_frameBorderColor = c_enabledBorderColor
        End If
        DoPaint()
    End Sub

    Private m_checked As Boolean
    Public Property Checked() As Boolean
        Get
            Return m_checked
        End Get
        Set(ByVal value As Boolean)
            setCheckedWithoutEvent(value)
            RaiseEvent CheckedChanged(Me, Nothing)
        End Set
    End Property

#Region "ColorMartix"
    ''' <summary>
    ''' With the GDI+ color matrix, the output red, green and blue come only from the source green,
    ''' scaled by 0.4, 0.3 and 0.2, while alpha is kept; for example, source green 200 gives 80, 60
    ''' and 40. It returns Nothing when no image is given.
    ''' </summary>
    Public Function getSchwarzWeisBild(ByVal Image As System.Drawing.Image) As System.Drawing.Bitmap

        'http://msdn.microsoft.com/en-us/library/khkczf1z.aspx

        Dim newColorMatrix As Imaging.ColorMatrix
        Dim attributes As Imaging.ImageAttributes
        Dim bm_dest As Object
        Dim g As Graphics

        If Image Is Nothing Then Exit Function
        attributes = New System.Drawing.Imaging.ImageAttributes

        Dim dataArray As Single()() = {New Single() {0, 0, 0, 0, 0},
                                       New Single() {0.4, 0.3, 0.2, 0, 0},
                                       New Single() {0, 0, 0, 0, 0},
                                       New Single() {0, 0, 0, 1, 0},
                                       New Single() {0, 0, 0, 0, 1}}

        newColorMatrix = New System.Drawing.Imaging.ColorMatrix(dataArray)
        attributes.SetColorMatrix(newColorMatrix)

        ' Make the output bitmap.
        bm_dest = New Bitmap(Image.Width, Image.Height, Imaging.PixelFormat.Format32bppArgb)
        bm_dest.SetResolution(Image.HorizontalResolution, Image.VerticalResolution)
        g = Graphics.FromImage(bm_dest)

        ' Draws the whole source into an equally sized 32-bit ARGB bitmap so the attributes are
        ' applied pixel by pixel.
        g.DrawImage(Image, New Rectangle(0, 0, bm_dest.Width, bm_dest.Height), 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel, attributes)
        g.Dispose()
        attributes.Dispose()
        Return bm_dest
    End Function

    ''' <summary>
    ''' Each output channel gets the same value, 0.199·R + 0.355·G + 0.251·B, giving a grey that is
    ''' darker than the source because the weights add up to 0.805; white 255 becomes about 205.
    ''' Alpha is kept.
    ''' </summary>
    Private Function getSchleierBild(ByVal Image As System.Drawing.Image) As System.Drawing.Bitmap

        'http://msdn.microsoft.com/en-us/library/khkczf1z.aspx

        Dim newColorMatrix As Imaging.ColorMatrix
        Dim attributes As Imaging.ImageAttributes
        Dim bm_dest As Bitmap
        Dim g As Graphics

        If Image Is Nothing Then Exit Function
        attributes = New System.Drawing.Imaging.ImageAttributes

        Dim dataArray As Single()() = {New Single() {0.199, 0.199, 0.199, 0, 0},
                                       New Single() {0.355, 0.355, 0.355, 0, 0},
                                       New Single() {0.251, 0.251, 0.251, 0, 0},
                                       New Single() {0, 0, 0, 1, 0},
                                       New Single() {0, 0, 0, 0, 1}}

        newColorMatrix = New System.Drawing.Imaging.ColorMatrix(dataArray)
        attributes.SetColorMatrix(newColorMatrix)

        ' Make the output bitmap.
        bm_dest = New Bitmap(Image.Width, Image.Height, Imaging.PixelFormat.Format32bppArgb)
        bm_dest.SetResolution(Image.HorizontalResolution, Image.VerticalResolution)
        g = Graphics.FromImage(bm_dest)

        g.DrawImage(Image, New Rectangle(0, 0, bm_dest.Width, bm_dest.Height), 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel, attributes)
        g.Dispose()
        attributes.Dispose()
        Return bm_dest
    End Function
#End Region

    ''' <summary>
    ''' Scans every control on the same parent, so grouping is per container; it does nothing when
    ''' there is no parent.
    ''' </summary>
    Private Sub uncheckOthers()
        If Me.Parent Is Nothing Then Exit Sub

        For Each c As Control In Me.Parent.Controls
            If TypeOf c Is RadioButtonPicture Then
                If CType(c, RadioButtonPicture).Checked = True Then
                    CType(c, RadioButtonPicture).Checked = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The style switch decides which painter runs; p_Schleier only matters for the new style,
    ''' where True shows the veiled picture and False the original.
    ''' </summary>
    Private Sub DoPaint(Optional ByVal p_Schleier As Boolean = True)
        If ModStyleVerwaltung.PVscout20Design() = False Then
            DoPaintOld()
        Else
            DoPaintNew(p_Schleier)
        End If
    End Sub

    Private Sub DoPaintNew(ByVal p_Schleier As Boolean)

        Try
            ' A zero size would make the Bitmap constructor throw, so painting is skipped.
            If Me.Width = 0 OrElse Me.Height = 0 Then Exit Sub
            Dim g As Graphics
            Dim bm As New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(bm)
            Dim br As New SolidBrush(m_frameBackColor)
            g.FillRectangle(br, New Rectangle(0, 0, Me.Width, Me.Height))
            br.Dispose()

            'einfacher Rahmen
            For Each c As Control In Me.Controls
                If TypeOf c Is PictureBox Then
                    ' The picture boxes are moved by the pressed offset, so on mouse down they
                    ' move from (5,5) to (6,6) together with the inner frame.
                    c.Location = New Point(5 + m_offsetTopAndLeft, 5 + m_offsetTopAndLeft)
                End If

            Next


            Dim p As Pen = New Pen(m_frameBorderColor)
            ' For a 42×34 control, the inner frame starts at (4,4) and is 33×25, leaving a 4-pixel
            ' gap on each side; the pressed offset moves it one pixel down and right.
            g.DrawRectangle(p, New Rectangle(4 + m_offsetTopAndLeft, 4 + m_offsetTopAndLeft, Me.Width - 8 - 1, Me.Height - 8 - 1))

            ' The outer border is drawn 2 pixels wider than the inner frame.
            p.Width = p.Width + 2
            g.DrawRectangle(p, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            p.Dispose()
            g.Dispose()

            ' The new bitmap is set as background before the old one is disposed, so the control
            ' never points to a disposed image.
            Me.setBackgroundImage(bm)
            If m_paintedBackground IsNot Nothing Then m_paintedBackground.Dispose()
            m_paintedBackground = bm
            If p_Schleier = True Then
                Me.setSchleier()
            Else
                Me.resetSchleier()
            End If


        Catch ex As Exception
        End Try
    End Sub

    Private Sub DoPaintOld()
        'Modify the background image.
        Try
            If Me.Width = 0 OrElse Me.Height = 0 Then Exit Sub
            Dim g As Graphics
            Dim bm As New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(bm)
            Dim br As New SolidBrush(m_frameBackColor)
            g.FillRectangle(br, New Rectangle(0, 0, Me.Width, Me.Height))
            br.Dispose()

            'einfacher Rahmen
            For Each c As Control In Me.Controls
                If TypeOf c Is PictureBox Then
                    c.Location = New Point(5 + m_offsetTopAndLeft, 5 + m_offsetTopAndLeft)
                End If

            Next
            Dim p As New Pen(m_frameBorderColor)
            ' The old style draws the outer and inner frames with the same 1-pixel pen.
            g.DrawRectangle(p, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            g.DrawRectangle(p, New Rectangle(4 + m_offsetTopAndLeft, 4 + m_offsetTopAndLeft, Me.Width - 8 - 1, Me.Height - 8 - 1))
            p.Dispose()
            g.Dispose()
            Me.setBackgroundImage(bm)

            Me.tmpPictureBox.BringToFront()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PictureRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The tooltip text is refreshed on each click, even when the control is disabled.
        Me.setToolTip(Global.PVscout.Sprache.Sprache.getText(Me.ToolTipTextNummer))
        If Me.Enabled = False Then Exit Sub

        RaiseEvent OnClick(sender, e)
        If Me.Checked = True Then Exit Sub

        If Me.Parent IsNot Nothing Then
            Dim b As Windows.Forms.Control
            For Each b In Me.Parent.Controls
                'uncheck the others
                If TypeOf b Is RadioButtonPicture Then
                    If CType(b, RadioButtonPicture).Checked = True Then CType(b, RadioButtonPicture).Checked = False
                End If
            Next
        End If
        ' Also raises CheckedChanged on this control, after the siblings have raised theirs.
        Me.Checked = True
    End Sub


    Private Sub Me_ImageAdded(ByVal p_img As Drawing.Image)
        Try
            If p_img Is Nothing Then Exit Sub

            ' The control is the picture plus a 5-pixel margin on each side; a 32×24 picture gives
            ' a 42×34 control with both boxes at (5,5) sized 32×24.
            Me.Width = p_img.Size.Width + 10
            Me.Height = p_img.Size.Height + 10

            tmpPictureBox.Location = New Point(5, 5)
            tmpPictureBox.Size = New Size(Me.Size.Width - 10, Me.Size.Height - 10)
            tmpPictureBoxDisabled.Location = New Point(5, 5)
            tmpPictureBoxDisabled.Size = New Size(Me.Size.Width - 10, Me.Size.Height - 10)

            tmpPictureBox.BackColor = Me.BackColor
            tmpPictureBox.Image = p_img
            tmpPictureBoxDisabled.BackColor = Me.BackColor
            ' The greyed copy is rebuilt from whatever picture is assigned, including the veiled
            ' one.
            tmpPictureBoxDisabled.Image = getSchwarzWeisBild(p_img)
            tmpPictureBoxDisabled.BringToFront()
            tmpPictureBox.BringToFront()
            tmpPictureBox.TabStop = True

            If Not m_handlersAdded Then
            AddHandler tmpPictureBox.Click,
                AddressOf PictureRadioButton_Click
            AddHandler tmpPictureBox.MouseEnter,
                AddressOf RadioButtonPicture_MouseEnter
            AddHandler tmpPictureBox.MouseDown,
                AddressOf RadioButtonPicture_MouseDown
            AddHandler tmpPictureBox.MouseLeave,
                AddressOf RadioButtonPicture_MouseLeave
            AddHandler tmpPictureBox.MouseUp,
                AddressOf RadioButtonPicture_MouseUp
            AddHandler tmpPictureBoxDisabled.Click,
                AddressOf PictureRadioButton_Click
            AddHandler tmpPictureBoxDisabled.MouseEnter,
                AddressOf RadioButtonPicture_MouseEnter
            AddHandler tmpPictureBoxDisabled.MouseDown,
                AddressOf RadioButtonPicture_MouseDown
            AddHandler tmpPictureBoxDisabled.MouseLeave,
                AddressOf RadioButtonPicture_MouseLeave
            m_handlersAdded = True
            End If

            Me.Controls.Add(Me.tmpPictureBox)
            Me.Controls.Add(Me.tmpPictureBoxDisabled)

            ' Unlike setCheckedWithoutEvent, this ignores the enabled state.
            If m_checked = True Then
                m_frameBackColor = c_aktiveBackColor
                m_frameBorderColor = c_aktiveBorderColor
            Else
                m_frameBackColor = c_defaultBackColor
                m_frameBorderColor = c_defaultBorderColor
            End If
            DoPaint()
            Me.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RadioButtonPicture_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.Enabled = True Then
            m_frameBackColor = If(m_checked, c_aktiveBackColor, c_defaultBackColor)
            m_frameBorderColor = If(m_checked, c_aktiveBorderColor, c_defaultBorderColor)
            ' Only the new style switches between the normal and the greyed picture box; the old
            ' style changes frame colors only.
            If ModStyleVerwaltung.PVscout20Design() = True Then Me.tmpPictureBox.BringToFront()
        Else
            m_frameBackColor = c_enabledBackColor
            m_frameBorderColor = c_enabledBorderColor
            If ModStyleVerwaltung.PVscout20Design() = True Then Me.tmpPictureBoxDisabled.BringToFront()
            ' A disabled control shows no tooltip; PictureRadioButton_Click sets it again.
            Me.setToolTip("")
        End If
        DoPaint()
    End Sub
    Public Overrides Sub setToolTip(ByVal p_str As String)
        ' The tooltip is attached to the inner picture box because it covers the control's area
        ' and receives the mouse.
        Global.ModPVscout.SetToolTipConfig(Me.tmpPictureBox, p_str)
    End Sub
    Private Sub RadioButtonPicture_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A checked control keeps its look and cursor on hover; a disabled one gets the hand
        ' cursor but no hover colors.
        If Me.Checked = True Then Exit Sub
        m_offsetTopAndLeft = 0

        Me.Cursor = Cursors.Hand

        If Me.Enabled = False Then Exit Sub
        m_frameBackColor = c_mouseEnterBackColor
        m_frameBorderColor = c_mouseEnterBorderColor

        ' False removes the veil, so the hovered picture is shown in its original colors.
        Me.DoPaint(False)
    End Sub

#Region "Schleier"
    Private Sub setSchleier()

        Dim bildGrau As Bitmap

        ' picOrginal is set before Image is assigned. The setter repaints and calls this method
        ' again, and this check stops that nested call.
        If Not picOrginal Is Nothing Then Exit Sub
        ' The getter returns the picture box image here, because picOrginal is still Nothing.
        If Me.Image Is Nothing Then Exit Sub

        If Not Me.Image Is Nothing Then bildGrau = getSchleierBild(Me.Image)

        ' A copy of the original is kept, and the veiled bitmap then replaces what the picture box
        ' displays.
        picOrginal = CType(Me.Image.Clone(), Bitmap)

        Dim grafik As Graphics = Graphics.FromImage(bildGrau)
        grafik.Dispose()

        Me.Image = bildGrau
    End Sub

    Private Sub resetSchleier()

        If picOrginal Is Nothing Then Return

        ' The setter repaints with the veil requested. picOrginal is cleared only afterwards, so
        ' the nested setSchleier call returns early and the original stays visible.
        Me.Image = picOrginal

        picOrginal = Nothing
    End Sub
#End Region

    Private Sub RadioButtonPicture_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The cursor is reset before the early exits, so it is restored even for checked or
        ' disabled controls.
        Me.Cursor = Cursors.Default

        If Me.Checked = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        m_offsetTopAndLeft = 0

        If m_checked = True Then
            m_frameBackColor = c_aktiveBackColor
            m_frameBorderColor = c_aktiveBorderColor
        Else
            m_frameBackColor = c_defaultBackColor
            m_frameBorderColor = c_defaultBorderColor
        End If

        ' True puts the veil back on the picture after hover ends.
        Me.DoPaint(True)
    End Sub
    Private Sub RadioButtonPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Me.Enabled = True Then
            If Me.Checked = True Then Exit Sub
            ' Shifts the picture and the inner frame by one pixel to give a pressed look until
            ' MouseUp or MouseLeave resets the offset.
            m_offsetTopAndLeft = 1
            m_frameBackColor = c_mouseDownBackColor
            m_frameBorderColor = c_mouseDownBorderColor
            Me.DoPaint(True)
        End If

    End Sub

    Private Sub RadioButtonPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        're-color pic
        If Me.Enabled = True Then
            ' Active colors are shown on release whatever the checked state; the click that
            ' follows sets Checked, which repaints from the real state.
            m_frameBackColor = c_aktiveBackColor
            m_frameBorderColor = c_aktiveBorderColor
            m_offsetTopAndLeft = 0

            Me.Cursor = Cursors.Default

            DoPaint(True)
        End If
    End Sub

    Private Sub RadioButtonPicture_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The space key checks the control through the setter, so siblings are unchecked and
        ' CheckedChanged is raised.
        If e.KeyChar = " "c Then Checked = True
    End Sub
End Class
End Namespace
