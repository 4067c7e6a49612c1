' Draws a pair of history arrow buttons (previous and next) and a thin line along the top edge,
' all as bitmaps assigned to BackgroundImage rather than painted in OnPaint. Clicks on either
' button are passed on as the doHistoryPreFromHistory or doHistoryNextFromHistory event. Mouse
' enter and leave redraw that button in its highlighted or normal colors. Changing a button's
' visibility through doHistoryPre or doHistoryNext redraws the top line, because the line's color
' depends on whether any button is visible. All drawing shares the fields m_PfeilWidth,
' m_PfeilOffset and m_offset, and the style colors read through Backcolor.
Imports System.Windows.Forms
Imports System.Drawing

Namespace Galnelio.Controls.Navigation
Public Class UserSubNavHistory
    Inherits UserControl

    ''' <summary>
    ''' Redraws both buttons unhighlighted so their labels are fetched again from Sprache.getText,
    ''' then clears the tooltip number on both buttons.
    ''' </summary>
    Public Overrides Sub setLanguage()
        zeichneHistoryPre(False)
        zeichneHistoryNext(False)
        userHistoryNext.ToolTipTextNummer = ""
        userHistoryPre.ToolTipTextNummer = ""
    End Sub

#Region "Events"

    'Delegates
    Public Delegate Sub doHistoryNextFromHistoryEventHandler(ByVal sender As System.Windows.Forms.Control)
    ''' <summary>
    ''' Both events are raised only from the click handlers below, with the clicked button as
    ''' sender.
    ''' </summary>
    Public Event doHistoryNextFromHistory As doHistoryNextFromHistoryEventHandler
    Public Delegate Sub doHistoryPreFromHistoryEventHandler(ByVal sender As System.Windows.Forms.Control)
    Public Event doHistoryPreFromHistory As doHistoryPreFromHistoryEventHandler

#End Region

#Region "Properties"

    Public Property Backcolor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            ' The setter ignores Value and always applies the navigation-history style color.
            ' Every bitmap in this control is cleared with the color returned by the getter.
            MyBase.BackColor = Style.Color.NavHistory.getNavHistoryBackcolor()
        End Set
    End Property

    Dim m_PfeilWidth As Integer ' Abstand der Zacken von der Horizontalen aus
    Dim m_PfeilOffset As Integer ' logischer Abstand zwischen den Pfeilen der History-Buttons

    ''' <summary>
    ''' Horizontal inset of the top line from both the left and right edge of the control.
    ''' </summary>
    Dim m_offset As Integer
#End Region

#Region "Methods"

    ''' <summary>
    ''' Shows or hides the previous button, then redraws the top line, whose color depends on both
    ''' buttons' visibility.
    ''' </summary>
    Public Sub doHistoryPre(ByVal show As Boolean)
        Me.userHistoryPre.Visible = show

        DoPaint()
    End Sub

    Public Sub doHistoryNext(ByVal show As Boolean)
        Me.userHistoryNext.Visible = show

        DoPaint()
    End Sub

    'beim Visible true eines der beiden Pfeile muss die obere Linie neu gezeichnet werden
    Private Sub DoPaint()
        ' The line takes the history line color while at least one button is visible. Otherwise it
        ' takes the sub-navigation background color.
        zeichneObereLinie(userHistoryNext.Visible Or userHistoryPre.Visible)
    End Sub

    Private Sub zeichneObereLinie(ByVal zeichne As Boolean)
        Dim imgBackground As Bitmap
        Dim iggBackground As Graphics

        Try

            ' A Bitmap of width zero throws, so nothing is drawn then. A zero height still throws
            ' and is handled by the Catch.
            If Me.Width <> 0 Then

                Me.SuspendLayout()
                imgBackground = New Bitmap(Me.Width, Me.Height)
                iggBackground = Graphics.FromImage(imgBackground)

                iggBackground.Clear(Backcolor)

                If zeichne Then
                    Using linienPen As New Drawing.Pen(Style.Color.NavHistory.getNavHistoryLineBackcolor())
                        ' The line runs along row y = 0 from m_offset to Width - m_offset. For
                        ' example, with Width 200 and m_offset 4 it covers x 4 to 196.
                        iggBackground.DrawLine(linienPen, m_offset, 0, Me.Width - m_offset, 0)
                    End Using
                Else
                    Using linienPen As New Drawing.Pen(Style.Color.SubNav.getSubNavBackColor())
                        iggBackground.DrawLine(linienPen, m_offset, 0, Me.Width - m_offset, 0)
                    End Using
                End If
                iggBackground.Dispose()

                ' The new image is assigned before the old one is disposed, so the control never
                ' holds a disposed image. The control keeps the new bitmap, so it is not disposed
                ' here.
                Dim altesBild As Image = Me.BackgroundImage
                Me.BackgroundImage = imgBackground
                If altesBild IsNot Nothing Then altesBild.Dispose()
                Me.ResumeLayout(False)
                Me.PerformLayout()

            End If

        Catch ex As Exception
            ' Resumes layout even after a failure, so the SuspendLayout above stays balanced.
            Console.WriteLine("Fehler im subnav_full_history: zeichneObereLinie")
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Try

    End Sub

    Private Sub zeichneHistoryPre(ByVal highlighting As Boolean)

        ' With signum 1 the tip sits at x = m_PfeilOffset and the base lies further right, so the
        ' arrow points left.
        If PVscout20Design() Then
            zeichneHistoryNeu(highlighting, Global.PVscout.Sprache.Sprache.getText(""), userHistoryPre, 1, m_PfeilOffset)
        Else
            zeichneHistory(highlighting, Global.PVscout.Sprache.Sprache.getText(""), userHistoryPre, 1, m_PfeilOffset)
        End If

    End Sub

    Private Sub zeichneHistoryNext(ByVal highlighting As Boolean)

        If PVscout20Design() Then
            ' With signum -1 the tip sits m_PfeilOffset from the right edge and points right. For
            ' example, with width 40, m_PfeilOffset 5, m_PfeilWidth 6 and height 20, the points
            ' are (35,10), (29,4) and (29,16).
            zeichneHistoryNeu(highlighting, Global.PVscout.Sprache.Sprache.getText(""), userHistoryNext, -1, userHistoryNext.Width - m_PfeilOffset)
        Else
            zeichneHistory(highlighting, Global.PVscout.Sprache.Sprache.getText(""), userHistoryNext, -1, userHistoryNext.Width - m_PfeilOffset)
        End If

    End Sub

    ''' <summary>
    ''' Das UserControl zeichnet seinen Background mit einer bestimmten Farbe neu
    ''' Idee dabei: wenn der Background sich ändert, wird ein Image gemalt (auf die Größe skaliert) und als Background über das
    ''' userControl gelegt.
    ''' </summary>
    Private Sub zeichneHistory(ByVal highlighting As Boolean, ByVal str As String, ByRef ctrl As Control, ByVal signum As Integer, ByVal xPos As Integer)
        ' The label is centered over the whole button, and the triangle is drawn on top of it.
        ' Highlighting changes the text and fill colors, while the border color is the same in
        ' both states. Layout is suspended on this UserControl, not on ctrl.
        Dim imgBackground As Bitmap
        Dim iggBackground As Graphics
        Dim sfRight As StringFormat
        Dim pPfeil() As PointF
        Dim pPfeilNext() As PointF

        Try
            SuspendLayout()

            ' 1. Schritt: Image als Background aktivieren
            imgBackground = New Bitmap(ctrl.Width, ctrl.Height)

            sfRight = New StringFormat
            sfRight.Alignment = StringAlignment.Center
            sfRight.LineAlignment = StringAlignment.Center

            iggBackground = Graphics.FromImage(imgBackground)

            ReDim pPfeilNext(2)
            ' In VB, / gives a Double, so an odd height such as 21 puts the tip at y 10.5 instead
            ' of rounding.
            pPfeilNext(0) = New PointF(xPos, ctrl.Height / 2)
            pPfeilNext(1) = New PointF(xPos + signum * m_PfeilWidth, ctrl.Height / 2 - m_PfeilWidth)
            pPfeilNext(2) = New PointF(xPos + signum * m_PfeilWidth, ctrl.Height / 2 + m_PfeilWidth)
            ' pPfeil refers to the same array as pPfeilNext; it is not a copy.
            pPfeil = pPfeilNext

            'alten Background löschen
            iggBackground.Clear(Backcolor)

            If highlighting Then

                Using textBrush As New SolidBrush(Style.Color.NavHistory.getNavHistoryHighlightForecolor()), fillBrush As New SolidBrush(Style.Color.NavHistory.getNavHistoryHighlightBackcolor()), randPen As New Pen(Style.Color.NavHistory.getNavHistoryPfeilBodercolor())
                    iggBackground.DrawString(str, Style.Font.NavHistory.getNavHistoryFont(), textBrush, New Rectangle(0, 0, imgBackground.Width, imgBackground.Height), sfRight)
                    iggBackground.FillPolygon(fillBrush, pPfeil)
                    iggBackground.DrawPolygon(randPen, pPfeil)
                End Using
            Else
                Using textBrush As New SolidBrush(Style.Color.NavHistory.getNavHistoryForeColor()), fillBrush As New SolidBrush(Style.Color.NavHistory.getNavHistoryPfeilBackColor()), randPen As New Pen(Style.Color.NavHistory.getNavHistoryPfeilBodercolor())
                    iggBackground.DrawString(str, Style.Font.NavHistory.getNavHistoryFont(), textBrush, New Rectangle(0, 0, imgBackground.Width, imgBackground.Height), sfRight)
                    iggBackground.FillPolygon(fillBrush, pPfeil)
                    iggBackground.DrawPolygon(randPen, pPfeil)
                End Using
            End If
            iggBackground.Dispose()
            sfRight.Dispose()

            Dim altesBild As Image = ctrl.BackgroundImage
            ctrl.BackgroundImage = imgBackground
            If altesBild IsNot Nothing Then altesBild.Dispose()
            ' userHistoryPre is raised in z-order whichever button was just drawn.
            userHistoryPre.BringToFront()

            ResumeLayout(False)
            PerformLayout()
        Catch ex As Exception
            ResumeLayout(False)
            PerformLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same triangle geometry and bitmap swap as zeichneHistory. Text, fill and border
    ''' share one color: the register-card top color when highlighted and the register-card sub
    ''' color otherwise.
    ''' </summary>
    Private Sub zeichneHistoryNeu(ByVal highlighting As Boolean, ByVal str As String, ByRef ctrl As Control, ByVal signum As Integer, ByVal xPos As Integer)
        Dim imgBackground As Bitmap
        Dim iggBackground As Graphics
        Dim sfRight As StringFormat
        Dim pPfeil() As PointF
        Dim pPfeilNext() As PointF

        Try
            SuspendLayout()

            ' 1. Schritt: Image als Background aktivieren
            imgBackground = New Bitmap(ctrl.Width, ctrl.Height)

            sfRight = New StringFormat
            sfRight.Alignment = StringAlignment.Center
            sfRight.LineAlignment = StringAlignment.Center

            iggBackground = Graphics.FromImage(imgBackground)

            ReDim pPfeilNext(2)

            pPfeilNext(0) = New PointF(xPos, ctrl.Height / 2)
            pPfeilNext(1) = New PointF(xPos + signum * m_PfeilWidth, ctrl.Height / 2 - m_PfeilWidth)
            pPfeilNext(2) = New PointF(xPos + signum * m_PfeilWidth, ctrl.Height / 2 + m_PfeilWidth)
            pPfeil = pPfeilNext

            'alten Background löschen
            iggBackground.Clear(Backcolor)

            If highlighting Then
                Using farbBrush As New SolidBrush(Style.Color.Allgemein.getRegKartenTopBackColor()), farbPen As New Pen(Style.Color.Allgemein.getRegKartenTopBackColor())
                    iggBackground.DrawString(str, Style.Font.NavHistory.getNavHistoryFont(), farbBrush, New Rectangle(0, 0, imgBackground.Width, imgBackground.Height), sfRight)
                    iggBackground.FillPolygon(farbBrush, pPfeil)
                    iggBackground.DrawPolygon(farbPen, pPfeil)
                End Using
            Else
                Using farbBrush As New SolidBrush(Style.Color.Allgemein.getRegKartenSubBackColor()), farbPen As New Pen(Style.Color.Allgemein.getRegKartenSubBackColor())
                    iggBackground.DrawString(str, Style.Font.NavHistory.getNavHistoryFont(), farbBrush, New Rectangle(0, 0, imgBackground.Width, imgBackground.Height), sfRight)
                    iggBackground.FillPolygon(farbBrush, pPfeil)
                    iggBackground.DrawPolygon(farbPen, pPfeil)
                End Using
            End If
            iggBackground.Dispose()
            sfRight.Dispose()

            Dim altesBild As Image = ctrl.BackgroundImage
            ctrl.BackgroundImage = imgBackground
            If altesBild IsNot Nothing Then altesBild.Dispose()
            ' As in zeichneHistory, userHistoryPre is brought to front after drawing either
            ' button.
            userHistoryPre.BringToFront()

            ResumeLayout(False)
            PerformLayout()
        Catch ex As Exception
            ResumeLayout(False)
            PerformLayout()
        End Try

    End Sub

#End Region

#Region "Eventhandler"
    ''' <summary>
    ''' Raises the next event with the clicked button as sender, then keeps userHistoryPre above its
    ''' siblings.
    ''' </summary>
    Private Sub userHistoryNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userHistoryNext.Click
        'Kontext bzw Page wechseln
        RaiseEvent doHistoryNextFromHistory(sender)

        userHistoryPre.BringToFront()
    End Sub

    ''' <summary>
    ''' Same pattern for the previous button: the event is raised first, then userHistoryPre is
    ''' brought to front.
    ''' </summary>
    Private Sub userHistoryPre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userHistoryPre.Click
        'Kontext bzw Page wechseln
        RaiseEvent doHistoryPreFromHistory(sender)

        userHistoryPre.BringToFront()
    End Sub

    'mouser over
    Private Sub userHistoryPreMouseEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userHistoryPre.MouseEnter
        ' The cursor is set on this UserControl, not on the button, and the button is redrawn
        ' highlighted.
        Me.Cursor = Cursors.Hand
        zeichneHistoryPre(True)
    End Sub

    Private Sub userHistoryPreMouseLeave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userHistoryPre.MouseLeave
        ' Restores the default cursor and normal colors. This pairs with the MouseEnter handler,
        ' so the highlight lasts only while the pointer is over the button.
        Me.Cursor = Cursors.Default
        zeichneHistoryPre(False)
    End Sub

    'mouser over
    Private Sub userHistoryNextMouseEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userHistoryNext.MouseEnter
        Me.Cursor = Cursors.Hand
        ' Same hover behavior for the next button.
        zeichneHistoryNext(True)
    End Sub

    Private Sub userHistoryNextMouseLeave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userHistoryNext.MouseLeave
        ' Restores the default cursor and redraws the next button unhighlighted.
        Me.Cursor = Cursors.Default
        zeichneHistoryNext(False)
    End Sub

#End Region

    ''' <summary>Wo der Verlauf aufklappt (vom Designer des Hauptfensters gesetzt).</summary>
    Public Property PopupMode As PopupModeType

End Class
End Namespace
