' Implements a custom-drawn push button whose look comes from per-state colour fields and is
' repainted into a background bitmap. Mouse and enabled-state handlers copy one colour set
' (default, hover, pressed or disabled) into the current border, inner-border and base colours.
' They also set the inset of the dotted inner border and the caption shift, then call DoPaint,
' which routes to DoPaintNew or DoPaintOld by the design switch. Size, text, parent and
' border-colour changes also repaint. Base clicks are re-raised through the class's own Click
' event, and PerformClick raises it too and closes the parent form when a dialog result is set.
Namespace Galnelio.Controls
<System.ComponentModel.DefaultEvent("Click")> _
Public Class Button
    Implements System.Windows.Forms.IButtonControl
    Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Event Click As ClickEventHandler

    ''' <summary>
    ''' Added to the width and height of the caption's layout rectangle: 1 while the mouse is
    ''' pressed, 0 otherwise. For a 140-pixel-wide button the rectangle grows to 141, so the centred
    ''' caption moves half a pixel right and down.
    ''' </summary>
    Protected m_offsetTopAndLeft As Integer
    Protected m_BackColorMouseEnter As Color
    Protected m_BackColorMouseEnterBottom As Color
    Protected m_ForeColorMouseEnter As Color
    Protected m_BorderColorMouseEnter As Color
    Protected m_BorderInnerColorMouseEnter As Color

    Protected m_BackColorDefault As Color
    Protected m_BackColorDefaultBottom As Color
    Protected m_ForeColorDefault As Color
    Protected m_BorderColorDefault As Color
    Protected m_BorderInnerColorDefault As Color

    ''' <summary>
    ''' Colour set applied when Enabled turns False, in Button_EnabledChanged; the mouse handlers do
    ''' nothing while the control is disabled, so they never apply it.
    ''' </summary>
    Protected m_BackColorEnabled As Color
    Protected m_ForeColorEnabled As Color
    Protected m_BorderColorEnabled As Color
    Protected m_BorderInnerColorEnabled As Color

    Protected m_BackColorMouseDown As Color
    Protected m_ForeColorMouseDown As Color
    Protected m_BorderColorMouseDown As Color
    Protected m_BorderInnerColorDown As Color

    ' The caption font, from Style as ButtonLanguage takes it (DoPaintOld drew with Nothing and failed).
    Protected m_Font As Font = Style.Font.Button.getFont

    ''' <summary>
    ''' Insets of the dotted inner border in pixels: 2 while pressed and 1 while hovered; the
    ''' default and disabled states use 0.
    ''' </summary>
    Protected Const c_BorderInnerOffsetDown As Integer = 2
    Protected Const c_BorderInnerOffsetEnter As Integer = 1
    ''' <summary>
    ''' Current inset read by the paint routines. At 0 the dotted rectangle matches the outer border
    ''' rectangle and the solid border is drawn over it, so no dotted line shows.
    ''' </summary>
    Protected m_BorderInnerOffset As Integer
    Private m_resize As Boolean

    Private m_BorderInnerColor As Color


    Private m_BorderColor As Color
    Private m_DialogResult As DialogResult

    ''' <summary>
    ''' The setter is empty, so assignments through this property are ignored. The paint routines
    ''' read MyBase.BackColor, and setBackColor passes a new colour to setMyBaseBackColor.
    ''' </summary>
    Public Shadows Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Galnelio"), System.ComponentModel.Description("Die Border Inner Farbe"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
    Public ReadOnly Property BorderInnerColor() As Color
        Get
            Return m_BorderInnerColor
        End Get
    End Property

    ''' <summary>
    ''' Stores the inner border colour and redraws at once; the next mouse or enabled-state handler
    ''' replaces it with that state's colour.
    ''' </summary>
    Protected Sub setBorderInnerColor(ByVal p_col As Color)
        m_BorderInnerColor = p_col
        Me.DoPaint()
    End Sub
    Public Sub setBackColor(ByVal p_col As System.Drawing.Color)
        setMyBaseBackColor(p_col)
    End Sub
    <System.ComponentModel.Description("Normale Fontfarbe"), System.ComponentModel.Category("Galnelio"), System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
    Protected Shadows Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property
    Protected Sub setForeColor(ByVal p_col As System.Drawing.Color)
        setMyBaseForeColor(p_col)
    End Sub

    <System.ComponentModel.Description("Die Border Farbe"), System.ComponentModel.Category("Galnelio"), System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
    Private ReadOnly Property BorderColor() As Color
        Get
            Return m_BorderColor
        End Get

    End Property

    ''' <summary>
    ''' Sets the outer border colour and repaints immediately; the next mouse or enabled-state
    ''' handler replaces it with that state's border colour.
    ''' </summary>
    Public Sub setBorderColor(ByVal p_col As System.Drawing.Color)
        m_BorderColor = p_col
        Me.DoPaint()
    End Sub
    <System.ComponentModel.Description("Not in use"), System.ComponentModel.Browsable(True), System.ComponentModel.Category("Galnelio")> _
    <Obsolete("Nicht verwenden! Nur TextKey Verwenden"), System.ComponentModel.DefaultValue(GetType(String), "")> Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            Me.DoPaint()
        End Set
    End Property
    ''' <summary>
    ''' Shadows applies only when the control is reached through a Button reference. A resize
    ''' through a Control reference or by docking changes the width without running this repaint.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Galnelio"), System.ComponentModel.DefaultValue(GetType(Integer), "140"), System.ComponentModel.Description("Weite Standart ist 140")> Public Shadows Property Width() As Integer
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Integer)

            MyBase.Width = value
            Me.DoPaint()
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.Category("Galnelio"), System.ComponentModel.Description("Hoehe Standart ist 23"), System.ComponentModel.DefaultValue(GetType(Integer), "23")> Public Shadows Property Height() As Integer
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Integer)

            MyBase.Height = value
            Me.DoPaint()
        End Set
    End Property

    ''' <summary>
    ''' Zeichnet das Control.
    ''' </summary>
    Public Overridable Sub DoPaint()
        ' The routine is chosen on every call, so a change of the design switch takes effect on
        ' the next repaint.
        If ModStyleVerwaltung.PVscout20Design() Then
            Call DoPaintNew()
        Else
            Call DoPaintOld()
        End If
    End Sub

    ''' <summary>
    ''' Builds a new bitmap the size of the control on every call and hands it to BackgroundImage,
    ''' replacing the previous image.
    ''' </summary>
    Public Overridable Sub DoPaintOld()
        Try
            If Me.Width = 0 Or Me.Height = 0 Then Exit Sub

            Me.SuspendLayout()

            Dim _stringFormat As New StringFormat
            _stringFormat.Alignment = StringAlignment.Center
            _stringFormat.LineAlignment = StringAlignment.Center

            Dim _rect As New Rectangle(0, 0, Me.Width, Me.Height)
            ' Width and height are reduced by 1 because DrawRectangle covers one pixel beyond the
            ' given size; this keeps the right and bottom edges inside the bitmap.
            Dim o = New Rectangle(0, 0, Me.Width() - 1, Me.Height - 1)
            ' For a 140 x 23 button while pressed (inset 2), this is (2, 2, 135, 18). Its right
            ' edge lands at x = 137, two pixels inside the outer border at x = 139.
            Dim _rectangle As New Rectangle(m_BorderInnerOffset, m_BorderInnerOffset, Me.Width() - 2 * m_BorderInnerOffset - 1, Me.Height() - 2 * m_BorderInnerOffset - 1)

            Dim g As Graphics = Nothing
            Dim _image As System.Drawing.Bitmap
            _image = New Bitmap(Me.Width, Me.Height)

            Dim myPen As New System.Drawing.Pen(Me.BorderInnerColor)
            g = Graphics.FromImage(_image)

            g.Clear(MyBase.BackColor)
            g.FillRectangle(New System.Drawing.SolidBrush(MyBase.BackColor), _rect)

            myPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            g.DrawRectangle(myPen, _rectangle)

            myPen.Dispose()

            g.DrawRectangle(New Pen(Me.BorderColor), o)

            g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.TextKey), m_Font, New System.Drawing.SolidBrush(Me.ForeColor), New System.Drawing.RectangleF(0, 0, Me.Width() + m_offsetTopAndLeft, Me.Height + m_offsetTopAndLeft), _stringFormat)

            Me.BackgroundImage = _image

            Me.ResumeLayout(False)
        Catch ex As Exception
            Console.WriteLine("Fehler in Zeichnen des Button!")
            Me.ResumeLayout(False)
        End Try
    End Sub


    ''' <summary>
    ''' PerformClick reads this value: anything other than None closes the parent form after Click
    ''' has been raised.
    ''' </summary>
    Property DialogResult As System.Windows.Forms.DialogResult Implements System.Windows.Forms.IButtonControl.DialogResult
        Get
            Return m_DialogResult
        End Get
        Set(ByVal Value As System.Windows.Forms.DialogResult)
            m_DialogResult = Value
        End Set

    End Property

    Public Sub NotifyDefault(value As Boolean) Implements System.Windows.Forms.IButtonControl.NotifyDefault


    End Sub
    ''' <summary>
    ''' A form calls this when the button is its AcceptButton or CancelButton and Enter or Esc is
    ''' pressed. Click is raised first, so handlers run before the form closes; without a parent
    ''' form nothing is closed.
    ''' </summary>
    Public Sub PerformClick() Implements System.Windows.Forms.IButtonControl.PerformClick

        RaiseEvent Click(Me, New EventArgs)
        If Me.DialogResult <> System.Windows.Forms.DialogResult.None Then
            If Me.ParentForm IsNot Nothing Then

                Me.ParentForm.Close()

            End If
        End If
    End Sub
#Region "Maus Events"


    ''' <summary>
    ''' Pressed look with inner inset 2 and caption shift 1. The MouseUp, MouseLeave or Click
    ''' handler later sets other values.
    ''' </summary>
    Private Sub ButtonLanguage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Me.Enabled = True Then
            Dim p As Button = Me
            p.m_offsetTopAndLeft = 1

            p.setMyBaseBackColor(p.m_BackColorMouseDown)
            p.m_BorderColor = p.m_BorderColorMouseDown
            p.m_BorderInnerColor = p.m_BorderInnerColorDown
            p.m_BorderInnerOffset = c_BorderInnerOffsetDown
            p.setMyBaseForeColor(p.m_ForeColorMouseDown)

            Me.DoPaint()
        End If
    End Sub

    ''' <summary>
    ''' Restores the hover colours with inset 1 and no caption shift; the inner border here takes
    ''' m_BackColorMouseEnter.
    ''' </summary>
    Private Sub ButtonLanguage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If Me.Enabled = True Then
            Dim p As Button = Me
            p.m_offsetTopAndLeft = 0
            p.setMyBaseBackColor(p.m_BackColorMouseEnter)
            p.m_BorderColor = p.m_BorderColorMouseEnter
            p.m_BorderInnerColor = p.m_BackColorMouseEnter
            p.m_BorderInnerOffset = c_BorderInnerOffsetEnter
            p.setMyBaseForeColor(p.m_ForeColorMouseEnter)
            Me.DoPaint()
        End If
    End Sub


    ''' <summary>
    ''' Hover look plus hand cursor; DoPaint runs after every field is set, so the bitmap reflects
    ''' the complete state.
    ''' </summary>
    Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If Me.Enabled = True Then
            Dim p As Button = Me
            p.m_offsetTopAndLeft = 0
            p.setMyBaseBackColor(p.m_BackColorMouseEnter)
            p.m_BorderColor = p.m_BorderColorMouseEnter
            p.m_BorderInnerColor = p.m_BorderInnerColorMouseEnter
            p.m_BorderInnerOffset = c_BorderInnerOffsetEnter
            p.setMyBaseForeColor(p.m_ForeColorMouseEnter)

            p.Cursor = System.Windows.Forms.Cursors.Hand

            Me.DoPaint()
        End If
    End Sub

    ''' <summary>
    ''' Returns to the default colour set and cursor. Inset 0 hides the dotted border under the
    ''' solid outer one.
    ''' </summary>
    Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If Me.Enabled = True Then
            Dim p As Button = Me
            p.m_offsetTopAndLeft = 0
            p.setMyBaseBackColor(p.m_BackColorDefault)
            p.m_BorderColor = p.m_BorderColorDefault
            p.m_BorderInnerColor = p.m_BorderInnerColorDefault
            p.m_BorderInnerOffset = 0

            p.setMyBaseForeColor(p.m_ForeColorDefault)

            p.Cursor = System.Windows.Forms.Cursors.Default

            Me.DoPaint()
        End If
    End Sub

    ''' <summary>
    ''' Runs on both enabling and disabling and repaints each time. While disabled the inset is 0,
    ''' and m_offsetTopAndLeft is reset only in the enabling branch, so it keeps its last value.
    ''' </summary>
    Private Sub Button_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged

        Dim p As Button = Me

        If Me.Enabled = True Then
            p.setMyBaseBackColor(p.m_BackColorDefault)
            p.setMyBaseForeColor(p.m_ForeColorDefault)
            p.m_BorderInnerColor = p.m_BorderInnerColorDefault
            p.m_BorderColor = p.m_BorderColorDefault
            p.m_BorderInnerOffset = 0
            p.m_offsetTopAndLeft = 0
        Else
            p.setMyBaseBackColor(p.m_BackColorEnabled)
            p.setMyBaseForeColor(p.m_ForeColorEnabled)
            p.m_BorderInnerColor = p.m_BorderInnerColorEnabled
            p.m_BorderColor = p.m_BorderColorEnabled
            p.m_BorderInnerOffset = 0
        End If

        Me.DoPaint()
    End Sub

    ''' <summary>
    ''' Handles the base control's click: it restores the default look, repaints, then raises this
    ''' class's Click with the original sender and arguments. Nothing is raised while the control is
    ''' disabled.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        If Me.Enabled = True Then
            Dim p As Button = Me
            p.m_offsetTopAndLeft = 0
            p.setMyBaseBackColor(p.m_BackColorDefault)
            p.m_BorderColor = p.m_BorderColorDefault
            p.m_BorderInnerColor = p.m_BorderInnerColorDefault
            p.m_BorderInnerOffset = 0
            p.setMyBaseForeColor(p.m_ForeColorDefault)
            Me.DoPaint()
            RaiseEvent Click(sender, e)
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Repaints whenever the control is added to or moved between containers, so a background
    ''' bitmap is built at that point even if size and colours are unchanged.
    ''' </summary>
    Private Sub ButtonLanguage_ParentChanged(sender As Object, e As EventArgs) Handles MyBase.ParentChanged
        DoPaint()
    End Sub
End Class
End Namespace
