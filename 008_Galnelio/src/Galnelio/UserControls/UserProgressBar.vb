' Draws a progress bar into a bitmap and sets it as the control's background image, so all drawing
' happens in DoPaint and OnPaint does nothing. Each setter that changes what is seen, such as
' range, value, orientation, direction, colours or border, calls DoPaint. DoPaint fills the
' background, the filled share of the bar, optional division lines and a border into a new bitmap,
' then disposes the previous one. In NeverEnding mode a timer started in the constructor moves a
' separate internal value in steps of 10 and repaints, giving a running light instead of showing
' Value. Minimum, Maximum and Value keep Minimum >= 0, Maximum > Minimum and Value inside the
' range.
Imports System.ComponentModel
Namespace Galnelio.UserControls
Public Class UserProgressBar

    ''' <summary>
    ''' Created and started in the constructor and ticks every 500 ms; the tick only changes
    ''' anything while NeverEnding is true.
    ''' </summary>
    Private WithEvents NeverEndingTimer As System.Windows.Forms.Timer

    Private m_isHorz As Boolean = True
    Private m_isRevs As Boolean = False
    Private m_min As Integer = 0
    Private m_max As Integer = 100
    Private m_val As Integer = 0
    Private m_Step As Integer = 1
    Private m_Teilungen As Integer = 10
    Private m_TeilungenAnzeigen As Boolean = False

    Private m_NeverEnding As Boolean = False
    ''' <summary>
    ''' Running-light position used instead of Value while NeverEnding is set; it moves over the
    ''' fixed 0..100 range below in steps of 10.
    ''' </summary>
    Private NeverEndingValue As Integer = 0
    Private NeverEndingMinimum As Integer = 0
    Private NeverEndingMaximum As Integer = 100

    Private m_colBar As System.Drawing.Color = System.Drawing.Color.Blue
    Private m_colBackground As System.Drawing.Color = System.Drawing.Color.White
    Dim m_Borderstyle As System.Windows.Forms.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    ''' <summary>
    ''' Bitmap currently shown as BackgroundImage, kept so DoPaint can dispose it once the next one
    ''' replaces it.
    ''' </summary>
    Private m_bmp As Bitmap

    <Description("Ausrichtung: horizontal (true), vertikal (false)."), Category("Galnelio"), DefaultValue(GetType(Boolean), "True"), Browsable(True)> _
    Public Property Horizontal() As Boolean
        Get
            Return m_isHorz
        End Get
        Set(ByVal value As Boolean)
            ' The early return matters because the body swaps Width and Height; setting the same
            ' value again would otherwise rotate the control a second time.
            If value = m_isHorz Then Exit Property
            ' Swapping the sides turns a 150 x 20 bar into 20 x 150. The resize repaints through
            ' OnResize while the old orientation is still stored, so DoPaint runs again after the
            ' flag changes.
            Dim w As Integer = Me.Width
            Me.Width = Me.Height
            Me.Height = w
            m_isHorz = value
            Me.DoPaint()
        End Set
    End Property

    <Category("Galnelio"), DefaultValue(GetType(Boolean), "False"), Description("Die Richtung des Balkens. Wenn true, dann von rechts nach links bzw. von unten nach oben."), Browsable(True)> _
    Public Property Reverse() As Boolean
        Get
            Return m_isRevs
        End Get
        Set(ByVal value As Boolean)
            m_isRevs = value
            Me.DoPaint()
        End Set
    End Property

    <Browsable(True), Category("Galnelio"), Description("Die untere Grenze des Statusbalkens."), DefaultValue(GetType(Integer), "0")> _
    Public Property Minimum() As Integer
        Get
            Return m_min
        End Get
        Set(ByVal value As Integer)
            ' Negative minima become 0. If the new minimum reaches the maximum, the maximum is
            ' pushed one above it, so Minimum 100 with Maximum 100 gives Maximum 101. This keeps
            ' the divisor in DoPaint non-zero, and Value is then raised to at least the new
            ' minimum.
            If value < 0 Then
                value = 0
            End If
            m_min = value
            If m_min >= Me.Maximum Then Me.Maximum = m_min + 1
            If Me.Value < m_min Then
                Me.Value = m_min
            End If
            Me.DoPaint()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Integer), "100"), Category("Galnelio"), Description("Die obere Grenze des Statusbalkens.")> _
    Public Property Maximum() As Integer
        Get
            Return m_max
        End Get
        Set(ByVal value As Integer)
            ' A maximum not above Minimum is replaced by Minimum + 1, so with Minimum 50, setting
            ' 30 gives 51; Value is then lowered if it lies above the new maximum.
            If value > Me.Minimum Then
                m_max = value
            Else
                m_max = Me.Minimum + 1
            End If
            If Me.Value > m_max Then
                Me.Value = m_max
            End If
            Me.DoPaint()
        End Set
    End Property

    <Description("Der aktuelle Wert des Statusbalkens."), Category("Galnelio"), Browsable(True), DefaultValue(GetType(Integer), "0")> _
    Public Property Value() As Integer
        Get
            Return m_val
        End Get
        Set(ByVal value As Integer)
            Dim oldValue As Integer = m_val
            ' Out-of-range values are clamped, not rejected: with the range 0..100, setting 150
            ' stores 100 and setting -5 stores 0.
            If value < Me.Minimum Then
                m_val = Me.Minimum
            ElseIf value > Me.Maximum Then
                m_val = Me.Maximum
            Else
                m_val = value
            End If
            Dim range As Integer = Me.Maximum - Me.Minimum
            Dim thisSub As Integer = Math.Abs(Me.Value - oldValue)
            Dim maxSub As Integer = Math.Max(Me.Value, oldValue)
            Dim minSub As Integer = Math.Min(Me.Value, oldValue)
            Dim rect As Rectangle = Me.ClientRectangle
            Dim rect2 As Rectangle
            If Me.Horizontal Then
                If Not Me.Reverse Then
                    rect2 = New Rectangle(CInt(minSub * rect.Width / range), 0, CInt(thisSub * rect.Width / range), rect.Height)
                Else
                    rect2 = New Rectangle(CInt(rect.Width - maxSub * rect.Width / range), 0, CInt(thisSub * rect.Width / range), rect.Height)
                End If
            Else
                If Not Me.Reverse Then
                    rect2 = New Rectangle(0, CInt(rect.Height - maxSub * rect.Height / range), rect.Width, CInt(thisSub * rect.Height / range))
                Else
                    rect2 = New Rectangle(0, CInt(minSub * rect.Height / range), rect.Width, CInt(thisSub * rect.Height / range))
                End If
            End If
            Me.DoPaint()
        End Set
    End Property

    <Category("Galnelio"), Description("Die Anzahl um die der Wert erhöht wird beim Aufruf von PerformeStep()."), DefaultValue(GetType(Integer), "1"), Browsable(True)> _
    Public Property StepValue() As Integer
        Get
            Return m_Step
        End Get
        Set(ByVal value As Integer)
            ' Not range-checked; a negative step makes PerformStep count down, and the Value
            ' setter still clamps the result.
            m_Step = value
        End Set
    End Property

    <Description("Die Anzahl der Teilungen im Balken."), Category("Galnelio"), Browsable(True), DefaultValue(GetType(Integer), "10")> _
    Public Property Teilungen() As Integer
        Get
            Return m_Teilungen
        End Get
        Set(ByVal value As Integer)
            ' Zero or negative counts become 1, which DoPaint relies on when dividing by
            ' Teilungen. Like TeilungenAnzeigen, this setter does not repaint, so the change shows
            ' on the next DoPaint.
            If value <= 0 Then
                value = 1
            End If
            m_Teilungen = value
        End Set
    End Property

    <Category("Galnelio"), Browsable(True), DefaultValue(GetType(Boolean), "False"), Description("Teilungen anzeigen")> _
    Public Property TeilungenAnzeigen() As Boolean
        Get
            Return m_TeilungenAnzeigen
        End Get
        Set(ByVal value As Boolean)
            m_TeilungenAnzeigen = value
        End Set
    End Property

    <Browsable(True), Description("kein min/max sondern 'Lauflicht'"), Category("Galnelio"), DefaultValue(GetType(Boolean), "False")> _
    Public Property NeverEnding() As Boolean
        Get
            Return m_NeverEnding
        End Get
        Set(ByVal value As Boolean)
            ' No repaint here; the first running-light frame appears on the next timer tick.
            ' Switching it off leaves the last frame visible until a setter or a resize repaints.
            m_NeverEnding = value
        End Set
    End Property

    <Category("Galnelio"), Description("Die Farbe des Balkens."), Browsable(True), DefaultValue(GetType(System.Drawing.Color), "Blue")> _
    Public Property Color() As System.Drawing.Color
        Get
            Return m_colBar
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.m_colBar = value
            Me.DoPaint()
        End Set
    End Property

    <Category("Galnelio"), DefaultValue(GetType(System.Drawing.Color), "White"), Browsable(True), Description("Die Farbe des Hintergrundes.")> _
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return m_colBackground
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Kept in its own field rather than passed to the base control; DoPaint uses it to
            ' fill the bitmap.
            m_colBackground = value
            Me.DoPaint()
        End Set
    End Property

    <DefaultValue(GetType(System.Windows.Forms.BorderStyle), "Fixed3D"), Category("Galnelio"), Description("Gibt die Rahmenart an."), Browsable(True)> _
    Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return m_Borderstyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            ' Shadows the base property, so the base control's own border is left unchanged; this
            ' value only chooses the lines DrawBorder paints into the bitmap.
            m_Borderstyle = value
            Me.DoPaint()
        End Set
    End Property

    ''' <summary>
    ''' Read-only and hidden from the designer; DoPaint draws no text, so neither this nor Font
    ''' affects the output.
    ''' </summary>
    <Category("Galnelio"), Browsable(False)> _
    Public Shadows ReadOnly Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
    End Property

    <Browsable(False), Category("Galnelio")> _
    Public Shadows ReadOnly Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für einen Designer von Windows Forms erforderlich.
        InitializeComponent()

        ' Initialisierungen nach dem InitializeComponent()-Aufruf hinzufügen.
        Me.Name = ""
        Me.Size = New Size(150, 20)
        ' The timer runs whether or not NeverEnding is set, and is stopped and disposed in the
        ' Disposed handler.
        NeverEndingTimer = New System.Windows.Forms.Timer
        NeverEndingTimer.Interval = 500
        NeverEndingTimer.Start()
    End Sub

    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    Private Sub UserProgressBar_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' The field is set to Nothing after disposing, so this check skips the timer if the
        ' handler runs again.
        If Not NeverEndingTimer Is Nothing Then
            NeverEndingTimer.Stop()
            NeverEndingTimer.Dispose()
            NeverEndingTimer = Nothing
        End If
    End Sub

    Public Sub DoPaint()
        Dim bmp As Bitmap
        Dim ThisBrush As SolidBrush
        Dim BackBrush As SolidBrush
        Dim g As Graphics
        Dim ThisPercent As Decimal

        ' A bitmap cannot be created with a zero or negative side, which happens while the control
        ' is collapsed, so nothing is drawn then.
        If Me.Width <= 0 OrElse Me.Height <= 0 Then Exit Sub
        bmp = New Bitmap(Me.Width, Me.Height)
        Dim rct As New RectangleF(0, 0, Me.Width, Me.Height)
        g = Graphics.FromImage(bmp)
        ThisBrush = New SolidBrush(Me.Color)
        BackBrush = New SolidBrush(Me.BackColor)
        If Not Me.NeverEnding Then
            ' Share of the range that is filled, for example Value 25 in 0..100 gives 0.25. The
            ' setters keep Maximum above Minimum, so the divisor is never zero.
            ThisPercent = CDec((Me.Value - Me.Minimum) / (Me.Maximum - Me.Minimum))
        Else
            ThisPercent = CDec((NeverEndingValue - NeverEndingMinimum) / (NeverEndingMaximum - NeverEndingMinimum))
        End If
        Dim eckmass As Rectangle = Me.ClientRectangle
        If Me.Horizontal Then
            ' A 150 px bar at 0.25 gets a 37.5 px fill; in reverse it starts at x = 150 - 37.5 =
            ' 112.5, so it grows from the right.
            rct.Width = rct.Width * CSng(ThisPercent)
            If Me.Reverse Then
                rct.X = eckmass.Width - rct.Width
            End If
        Else
            ' Vertical bars grow from the bottom unless Reverse is set: a 100 px high bar at 0.25
            ' fills y 75 to 100, and in reverse y 0 to 25.
            rct.Height = rct.Height * CSng(ThisPercent)
            If Not Me.Reverse Then
                rct.Y = eckmass.Height - rct.Height
            End If
        End If
        ' Background first, then the fill on top; the division lines and border are drawn over
        ' both.
        g.FillRectangle(BackBrush, Me.ClientRectangle)
        g.FillRectangle(ThisBrush, rct)
        If Me.TeilungenAnzeigen Then
            ' Berechnung der Anzahl der Teilungen.
            Dim i As Integer = 0
            ' Lines only reach the filled length, so an empty bar still gets one line at x = 0 in
            ' the loop.
            Dim totalSteps As Integer = CInt(If(Me.Horizontal, rct.Width, rct.Height))
            ' The line spacing is the bar length / Teilungen, for example 150 / 10 = 15 px, and at
            ' least 1 px. Lines are drawn across the bar up to the filled length. Teilungen is
            ' never below 1, so the divisor is never zero.
            Dim stepsPt As Integer = Math.Max(1, CInt(If(Me.Horizontal, Me.Width, Me.Height) / Me.Teilungen))
            ' Schleife über alle vorhandenen Steps.
            Using linePen As New Pen(Color.White)
                For x As Integer = i To totalSteps Step stepsPt
                    If Me.Horizontal Then
                        g.DrawLine(linePen, x, rct.Top, x, rct.Bottom)
                    Else
                        ' Vertical lines are counted from the edge the fill starts at: from the
                        ' top when Reverse is set, otherwise from the bottom.
                        Dim y As Single = If(Me.Reverse, rct.Top + x, rct.Bottom - x)
                        g.DrawLine(linePen, rct.Left, y, rct.Right, y)
                    End If
                Next
            End Using
        End If
        If Me.BorderStyle <> System.Windows.Forms.BorderStyle.None Then
            DrawBorder(g)
        End If
        BackBrush.Dispose()
        ThisBrush.Dispose()
        g.Dispose()
        ' The new bitmap is assigned before the old one is disposed, so the control never holds a
        ' disposed image.
        Me.BackgroundImage = bmp
        If m_bmp IsNot Nothing Then m_bmp.Dispose()
        m_bmp = bmp
    End Sub

    Private Sub m_neverendingtimer_tick(ByVal sender As Object, ByVal e As EventArgs) Handles NeverEndingTimer.Tick
        If NeverEnding Then
            ' Advances by 10 per tick and wraps: from 100, the next step of 110 exceeds the
            ' maximum, so the value returns to 0, giving 11 frames per pass.
            If (NeverEndingValue + 10) <= NeverEndingMaximum Then
                Me.NeverEndingValue += 10
            Else
                Me.NeverEndingValue = Me.NeverEndingMinimum
            End If
            Me.DoPaint()
        End If
    End Sub

    ''' <summary>
    ''' Left empty so nothing is drawn in the foreground; what is seen is the BackgroundImage drawn
    ''' during the base background painting.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        ' Rebuilds the bitmap at the new Width and Height before the base raises Resize.
        Me.DoPaint()
        MyBase.OnResize(e)
    End Sub

    Public Sub PerformStep()
        ' Goes through the Value setter, so the result is clamped and repainted.
        Me.Value = Me.Value + m_Step
    End Sub

    Private Sub DrawBorder(g As Graphics)
        ' Pens.White has width 1, so the right and bottom lines sit on the last pixel column and
        ' row, for example x = 149 and y = 19 on a 150 x 20 control.
        Dim bw As Integer = CInt(Pens.White.Width)
        Dim bub As Pen = New Pen(SystemColors.ControlDark, 1)
        Dim brrb As Pen = New Pen(SystemColors.ControlLightLight, 1)
        ' Fixed3D draws a dark top and left edge with a light bottom and right edge; FixedSingle
        ' makes all four black.
        If Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle Then
            bub.Color = System.Drawing.Color.Black
            brrb.Color = System.Drawing.Color.Black
        End If

        Dim rct As Rectangle = Me.ClientRectangle
        g.DrawLine(bub, New Point(rct.Left, rct.Top), New Point(rct.Width - bw, rct.Top))
        g.DrawLine(bub, New Point(rct.Left, rct.Top), New Point(rct.Left, rct.Height - bw))
        g.DrawLine(brrb, New Point(rct.Left, rct.Height - bw), New Point(rct.Width - bw, rct.Height - bw))
        g.DrawLine(brrb, New Point(rct.Width - bw, rct.Top), New Point(rct.Width - bw, rct.Height - bw))
        bub.Dispose()
        brrb.Dispose()
    End Sub

End Class
End Namespace
