' A button that draws its whole look into a new bitmap on every repaint and shows it as
' BackgroundImage. Its caption comes from Sprache.getText with TextKey, and its tooltip from
' ToolTipTextNummer. Colors for the default, mouse-enter, mouse-down and disabled states are
' loaded from Style in the constructor. Mouse, click, enable and size handlers copy one of these
' color sets into the current back, fore and border colors and then call DoPaint. DoPaint uses
' ModStyleVerwaltung.PVscout20Design to choose a flat layout with a dotted inner border or a
' vertical gradient layout. Clicks reach subscribers through a shadowed Click event, and
' PerformClick raises that event itself.
Imports Galnelio.Interface

Namespace Galnelio.Controls

    <System.ComponentModel.DefaultEvent("Click")> Partial Public Class ButtonLanguage
        Implements IButtonControl

        ''' <summary>
        ''' Shadows the base Click, so code that holds a ButtonLanguage reference subscribes here.
        ''' It is raised by Button_Click only while enabled, after the default colors are restored,
        ''' and by PerformClick without any restyling.
        ''' </summary>
        Public Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ''' <summary>
        ''' Added to the width and height of the text layout rectangle. The mouse-down handler sets
        ''' it to 1, which moves the centered caption by half a pixel right and down, e.g. a center
        ''' of 70 becomes 70.5 for Width 140.
        ''' </summary>
        Protected m_offsetTopAndLeft As Integer
        ''' <summary>
        ''' Colors applied by Button_MouseEnter.
        ''' </summary>
        Protected m_BackColorMouseEnter As Drawing.Color
        Protected m_BackColorMouseEnterBottom As Drawing.Color
        Protected m_ForeColorMouseEnter As Drawing.Color
        Protected m_BorderColorMouseEnter As Drawing.Color
        Protected m_BorderInnerColorMouseEnter As Drawing.Color
        ''' <summary>
        ''' Colors restored on mouse leave, click and enable, and used by both paint routines while
        ''' enabled; setBackColor and setForeColor overwrite the back and fore values.
        ''' </summary>
        Protected m_BackColorDefault As Drawing.Color
        Protected m_BackColorDefaultBottom As Drawing.Color
        Protected m_ForeColorDefault As Drawing.Color
        Protected m_BorderColorDefault As Drawing.Color
        Protected m_BorderInnerColorDefault As Drawing.Color
        ''' <summary>
        ''' Despite the suffix, this set is used whenever the control is disabled; the back color is
        ''' loaded from getButtonBackColorDisabled.
        ''' </summary>
        Protected m_BackColorEnabled As Drawing.Color
        Protected m_ForeColorEnabled As Drawing.Color
        Protected m_BorderColorEnabled As Drawing.Color
        Protected m_BorderInnerColorEnabled As Drawing.Color
        ''' <summary>
        ''' Colors applied by ButtonLanguage_MouseDown.
        ''' </summary>
        Protected m_BackColorMouseDown As Drawing.Color
        Protected m_ForeColorMouseDown As Drawing.Color
        Protected m_BorderColorMouseDown As Drawing.Color
        Protected m_BorderInnerColorDown As Drawing.Color
        ''' <summary>
        ''' The caption is drawn with this Style font, not with the control's Font property.
        ''' </summary>
        Protected m_Font As Drawing.Font
        ''' <summary>
        ''' Inset of the inner rectangle in DoPaintOld. At offset 2 with a 140 x 23 button,
        ''' rectInner is (2, 2, 135, 18), because each side loses 2 and one more pixel is taken for
        ''' the pen.
        ''' </summary>
        Protected Const c_BorderInnerOffsetDown As Integer = 2
        Protected Const c_BorderInnerOffsetEnter As Integer = 1
        Protected m_BorderInnerOffset As Integer

        'Bild einstellbar machen
        'Variable ob es gezeichnet werden soll
        Public Property DrawPicture() As Boolean
        ' das Bild für den Button
        Public Property Picture2Draw As Bitmap
        'Die Bilder für den button als neue PropertyGroup
        Public Property Picture2DrawDefault() As Bitmap
        Public Property Picture2DrawHover() As Bitmap

        ''' <summary>
        ''' InitializeComponent must run first; then every state color is read once from Style.
        ''' m_BorderColor and m_BorderInnerColor get their first values only when DoPaint runs.
        ''' </summary>
        Public Sub New()

            '0. Create the control with InitializeComponent 
            InitializeComponent()

            '1. "Standart"
            'Set all the inner control variables using the Style constants
            m_BackColorMouseEnter = Style.Color.Button.getButtonBackColorMouseEnter()
            m_BackColorMouseEnterBottom = Style.Color.Button.getButtonBackColorMouseEnterBottom()
            m_ForeColorMouseEnter = Style.Color.Button.getButtonForeColorMouseEnter()
            m_BorderColorMouseEnter = Style.Color.Button.getButtonBorderColorMouseEnter()
            m_BorderInnerColorMouseEnter = Style.Color.Button.getButtonBorderInnerColorEnter()
            m_BackColorMouseDown = Style.Color.Button.getButtonBackColorMouseDown()
            m_ForeColorMouseDown = Style.Color.Button.getButtonForeColorMouseDown()
            m_BorderColorMouseDown = Style.Color.Button.getButtonBorderColorMouseDown()
            m_BorderInnerColorDown = Style.Color.Button.getButtonBorderInnerColorDown()

            ' Colors for the disabled state.
            m_BackColorEnabled = Style.Color.Button.getButtonBackColorDisabled()
            m_ForeColorEnabled = Style.Color.Button.getButtonForeColorEnabled()
            m_BorderColorEnabled = Style.Color.Button.getButtonBorderColorEnabled()
            m_BorderInnerColorEnabled = Style.Color.Button.getButtonBorderInnerColorEnabled()


            m_Font = Style.Font.Button.getFont
            m_BackColorDefault = Style.Color.Button.getButtonBackColor()
            m_BackColorDefaultBottom = Style.Color.Button.getButtonBackColorBottom()

            m_ForeColorDefault = Style.Color.Button.getButtonForeColor()
            m_BorderColorDefault = Style.Color.Button.getButtonBorderColor()
            m_BorderInnerColorDefault = Style.Color.Button.getButtonBorderInnerColorEnabled()
        End Sub

#Region "property QuickTip - Text Nummer"
        ''' <summary>
        ''' Stays Nothing until a non-empty text number is assigned.
        ''' </summary>
        Private m_ToolTipTextNummer As String
        ''' <summary>
        ''' TextNummer des InfoTipps / QuickTip
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
       <System.ComponentModel.Browsable(True)> _
       <System.ComponentModel.DefaultValue(GetType(Object), Nothing)> _
       <System.ComponentModel.Description("TextNummer des InfoTipps / QuickTip")> _
       Public Property ToolTipTextNummer() As String
            Get
                Return m_ToolTipTextNummer
            End Get
            Set(ByVal value As String)
                ' Nothing or an empty string is ignored, so the previous number and tooltip stay
                ' in place.
                If Not String.IsNullOrEmpty(value) Then
                    m_ToolTipTextNummer = value
                    ' The tooltip text is resolved at assignment time; setLanguage resolves it
                    ' again from the stored number.
                    Global.ModPVscout.SetToolTip(Me, Global.PVscout.Sprache.Sprache.getText(value))
                End If
            End Set
        End Property
#End Region
#Region "property BorderInnerColor"
        ''' <summary>
        ''' Current inner border color, used for the dotted pen in DoPaintOld and reassigned by the
        ''' paint routines and mouse handlers.
        ''' </summary>
        Private m_BorderInnerColor As Drawing.Color
        ''' <summary>
        ''' Die Border Inner Farbe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.Description("Die Border Inner Farbe")> _
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
        <System.ComponentModel.DefaultValue(GetType(Drawing.Color), "Black")> _
        Public ReadOnly Property BorderInnerColor() As Drawing.Color
            Get
                Return m_BorderInnerColor
            End Get
        End Property
        ''' <summary>
        ''' Für interne Zwecke den Border Color Set möglich machen
        ''' </summary>
        ''' <param name="p_col"></param>
        ''' <remarks></remarks>
        Protected Sub setBorderInnerColor(ByVal p_col As System.Drawing.Color)
            m_BorderInnerColor = p_col
            DoPaint()
        End Sub
#End Region

        ''' <summary>
        ''' Called on a language switch: the tooltip is looked up again, and the repaint fetches the
        ''' caption for TextKey in the new language.
        ''' </summary>
        Public Overrides Sub setLanguage()
            Global.ModPVscout.SetToolTip(Me, Global.PVscout.Sprache.Sprache.getText(m_ToolTipTextNummer))
            DoPaint()
        End Sub

#Region "Zeichnen"
        ''' <summary>
        ''' p_SwitchColor matters only for DoPaintNew, where it swaps the gradient ends; DoPaintOld
        ''' ignores it.
        ''' </summary>
        Public Overridable Sub DoPaint(Optional ByVal p_SwitchColor As Boolean = False)
            If ModStyleVerwaltung.PVscout20Design() Then
                DoPaintNew(p_SwitchColor)
            Else
                DoPaintOld()
            End If
        End Sub

        ''' <summary>
        ''' Flat design: solid fill, a dotted inner border, an outer border, then the caption or the
        ''' picture.
        ''' </summary>
        Public Overridable Sub DoPaintOld()
            Try
                ' A zero width or height would make the Bitmap constructor throw, so nothing is
                ' drawn and the previous BackgroundImage stays.
                If Me.Width = 0 Or Me.Height = 0 Then
                    Return
                End If

                ' While enabled, the current colors, inner offset and text offset are reset to the
                ' defaults here. In the disabled branch m_offsetTopAndLeft keeps its last value.
                If Me.Enabled Then
                    Me.setMyBaseBackColor(m_BackColorDefault)
                    MyBase.ForeColor = m_ForeColorDefault
                    m_BorderInnerColor = m_BorderInnerColorDefault
                    m_BorderColor = m_BorderColorDefault
                    m_BorderInnerOffset = 0
                    m_offsetTopAndLeft = 0
                Else
                    Me.setMyBaseBackColor(m_BackColorEnabled)
                    MyBase.ForeColor = m_ForeColorEnabled
                    m_BorderInnerColor = m_BorderInnerColorEnabled
                    m_BorderColor = m_BorderColorEnabled
                    m_BorderInnerOffset = 0
                End If

                Me.SuspendLayout()
                Dim sf As New StringFormat()
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                Dim rectFill As New Rectangle(0, 0, Me.Width, Me.Height)
                ' DrawRectangle with a one-pixel pen covers width + 1 pixels, so Width - 1 keeps
                ' the right and bottom edges inside the bitmap, e.g. x 0 to 139 for Width 140.
                Dim rectBorder As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
                Dim rectInner As New Rectangle(m_BorderInnerOffset, m_BorderInnerOffset, Me.Width - 2 * m_BorderInnerOffset - 1, Me.Height - 2 * m_BorderInnerOffset - 1)
                Dim gr As Graphics = Nothing
                ' A new bitmap of the current size is made on every paint and becomes the
                ' BackgroundImage.
                Dim bmp As New Bitmap(Me.Width, Me.Height)
                Dim innerPen As New Pen(Me.BorderInnerColor)
                gr = Graphics.FromImage(bmp)
                gr.FillRectangle(New SolidBrush(MyBase.BackColor), rectFill)
                gr.Clear(MyBase.BackColor)
                ' This dotted pen is used only in the text branch below.
                innerPen.DashStyle = Drawing2D.DashStyle.Dot

                ' In the picture branch both borders are drawn first, and the image is then
                ' stretched over rectFill on top of them. If both Picture2Draw and its default are
                ' Nothing, DrawImage throws and the Catch handles it.
                If Me.DrawPicture Then
                    If Me.Picture2Draw Is Nothing Then
                        Me.Picture2Draw = Me.Picture2DrawDefault
                    End If
                    gr.DrawRectangle(New Pen(Me.BorderColor), rectInner)
                    gr.DrawRectangle(New Pen(Me.BorderColor), rectBorder)
                    gr.DrawImage(Me.Picture2Draw, rectFill)
                Else
                    gr.DrawRectangle(innerPen, rectInner)
                    gr.DrawRectangle(New Pen(Me.BorderColor), rectBorder)
                    ' The caption is centered in a rectangle that is widened by
                    ' m_offsetTopAndLeft, so the mouse-down offset shifts it slightly.
                    gr.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.TextKey), m_Font, New SolidBrush(Me.ForeColor), New RectangleF(0, 0, Me.Width + m_offsetTopAndLeft, Me.Height + m_offsetTopAndLeft), sf)
                End If

                ' Assigning the bitmap is what makes the drawing visible; the control does no
                ' drawing in OnPaint here.
                Me.BackgroundImage = bmp
                Me.ResumeLayout(False)
            Catch ex As Exception
                Console.WriteLine("")
                Me.ResumeLayout(False)
            End Try
        End Sub

        ''' <summary>
        ''' Gradient design: a vertical gradient fill, then the picture or caption, and the outer
        ''' border last so it stays visible over a picture.
        ''' </summary>
        Public Overridable Sub DoPaintNew(ByVal p_SwitchColor As Boolean)
            Dim colorTop As Color
            Dim colorBottom As Color
            Try
                If Me.Width = 0 Or Me.Height = 0 Then
                    Return
                End If

                ' The default picture is filled in here even when DrawPicture is False.
                If Me.Picture2Draw Is Nothing Then
                    Me.Picture2Draw = Me.Picture2DrawDefault
                End If
                Dim rectBorder As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)

                If Me.Enabled Then
                    ' IIf evaluates both colors and returns Object, hence the CType. When
                    ' p_SwitchColor is False the top is the bottom color field and the bottom is
                    ' the default; when True they are reversed, as on mouse enter and resize.
                    colorTop = CType(IIf(p_SwitchColor, m_BackColorDefault, m_BackColorDefaultBottom), Color)
                    colorBottom = CType(IIf(p_SwitchColor, m_BackColorDefaultBottom, m_BackColorDefault), Color)
                    m_BorderInnerColor = m_BorderInnerColorDefault
                    m_BorderColor = m_BorderColorDefault
                    m_BorderInnerOffset = 0
                    m_offsetTopAndLeft = 0
                Else
                    colorTop = m_BackColorEnabled
                    colorBottom = m_BackColorEnabled
                    MyBase.ForeColor = m_ForeColorEnabled
                    m_BorderInnerColor = m_BorderInnerColorEnabled
                    m_BorderColor = m_BorderColorEnabled
                    m_BorderInnerOffset = 0
                End If

                Me.SuspendLayout()
                Dim sf As New StringFormat()
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                Dim rectFill As New Rectangle(0, 0, Me.Width, Me.Height)
                Dim gr As Graphics = Nothing
                Dim bmp As New Bitmap(Me.Width, Me.Height)
                gr = Graphics.FromImage(bmp)
                ' Clear is immediately covered by the gradient fill over the same rectangle.
                gr.Clear(MyBase.BackColor)
                gr.FillRectangle(New Drawing2D.LinearGradientBrush(rectFill, colorTop, colorBottom, Drawing2D.LinearGradientMode.Vertical), rectFill)

                If Me.DrawPicture Then
                    gr.DrawImage(Me.Picture2Draw, rectFill)
                Else
                    gr.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.TextKey), m_Font, New SolidBrush(Me.ForeColor), New RectangleF(0, 0, Me.Width + m_offsetTopAndLeft, Me.Height + m_offsetTopAndLeft), sf)
                End If
                gr.DrawRectangle(New Pen(Me.BorderColor), rectBorder)

                Me.BackgroundImage = bmp
                Me.ResumeLayout(False)
            Catch ex As Exception
                Console.WriteLine("")
                Me.ResumeLayout(False)
            End Try
        End Sub
#End Region

        '#3. Create properties

#Region "property Backcolor"
        Public Overloads Sub setBackColor(ByVal p_col As System.Drawing.Color)
            ' Storing the color as the default lets later leave, click and enable resets keep it
            ' instead of the Style color.
            m_BackColorDefault = p_col
            setMyBaseBackColor(p_col)
            DoPaint()
        End Sub

#End Region

#Region "property ForeColor"


        ''' <summary>
        ''' Normale Fontfarbe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.Browsable(False)> _
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
        <System.ComponentModel.DefaultValue(GetType(Drawing.Color), "Black")> _
        <System.ComponentModel.Description("Normale Fontfarbe")> _
        Protected Shadows Property ForeColor() As Drawing.Color
            Get
                ' The setter body is empty, so assignments through this property have no effect;
                ' setForeColor is the way to change the color.
                Return MyBase.ForeColor
            End Get
            Set(ByVal value As Drawing.Color)
            End Set
        End Property

        ''' <summary>
        ''' Die Border Farbe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.Browsable(False)> _
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
       <System.ComponentModel.DefaultValue(GetType(Drawing.Color), "Black")> _
       <System.ComponentModel.Description("Die Border Farbe")> _
       Public Shadows Property BackColor() As Drawing.Color
            Get
                ' As with ForeColor, setting this property does nothing; setBackColor changes the
                ' color.
                Return MyBase.BackColor
            End Get
            Set(ByVal value As Drawing.Color)
            End Set
        End Property

        ''' <summary>
        ''' Für interne Zwecke den ForeColor Set möglich machen
        ''' </summary>
        ''' <param name="p_col"></param>
        ''' <remarks></remarks>
        Public Overloads Sub setForeColor(ByVal p_col As System.Drawing.Color)
            ' The color is stored in both places because the paint routines and the reset handlers
            ' read m_ForeColorDefault.
            MyBase.ForeColor = p_col
            m_ForeColorDefault = p_col
            DoPaint()
        End Sub
#End Region

#Region "property BorderColor"
        Private m_BorderColor As Drawing.Color

        ''' <summary>
        ''' Die Border Farbe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
        <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.DefaultValue(GetType(Drawing.Color), "Black")> _
        <System.ComponentModel.Description("Die Border Farbe")> _
        Public Property BorderColor() As Drawing.Color
            Get
                Return m_BorderColor
            End Get
            Set(ByVal value As Drawing.Color)
                ' Every assignment goes through setBorderColor and triggers an immediate repaint.
                setBorderColor(value)
            End Set
        End Property
        ''' <summary>
        ''' Für interne Zwecke den Border Color Set möglich machen
        ''' </summary>
        ''' <param name="p_col"></param>
        ''' <remarks></remarks>
        Public Sub setBorderColor(ByVal p_col As System.Drawing.Color)
            m_BorderColor = p_col
            DoPaint()
        End Sub
#End Region

#Region "property Text und löschen subs"


        ''' <summary>
        ''' Der Text im Button
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>
        ''' es kann nur im Designer ein Text ausgefüllt werden
        ''' </remarks>
        <System.ComponentModel.Description("Not in use")> _
        <Obsolete("Nicht verwenden! Nur TextKey Verwenden")> _
        <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
        <System.ComponentModel.DefaultValue(GetType(String), "")> _
        Public Overrides Property Text() As String
            Get
                ' The drawn caption comes from TextKey, so this value is only stored and then
                ' followed by a repaint.
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                DoPaint()
            End Set
        End Property


        <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
        <System.ComponentModel.Description("Weite Standart ist 140")>
        <System.ComponentModel.DefaultValue(GetType(Int32), "140")>
        Public Overloads Property Width() As Integer
            Get
                ' Overloads hides the base Width by name, so the repaint below runs only when the
                ' property is set through a ButtonLanguage reference; size changes made otherwise
                ' are caught by the Resize handler.
                Return MyBase.Width
            End Get
            Set(ByVal value As Integer)
                MyBase.Width = value
                DoPaint()
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Galnelio")> _
        <System.ComponentModel.DefaultValue(GetType(Int32), "23")>
        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.Description("Hoehe Standart ist 23")>
        Public Overloads Property Height() As Integer
            Get
                Return MyBase.Height
            End Get
            Set(ByVal value As Integer)
                MyBase.Height = value
                DoPaint()
            End Set
        End Property
#End Region

#Region "IButtonControl"
        ''' <summary>
        ''' Only read by PerformClick to decide whether the parent form is closed.
        ''' </summary>
        Private m_DialogResult As System.Windows.Forms.DialogResult

        ' Summary:
        '     Gets or sets a value that is returned to the parent form when the button is
        '     clicked.
        '
        ' Returns:
        '     One of the System.Windows.Forms.DialogResult values.
        '     set: One of the System.Windows.Forms.DialogResult values.
        Public Property DialogResult As System.Windows.Forms.DialogResult Implements System.Windows.Forms.IButtonControl.DialogResult
            Get
                Return m_DialogResult
            End Get
            Set
                m_DialogResult = Value
            End Set
        End Property

        ' Summary:
        '     Notifies a control that it is the default button so that its appearance and
        '     behavior is adjusted accordingly.
        '
        ' Parameters:
        '   value:
        '     true if the control should behave as the default button; otherwise false.
        Public Sub NotifyDefault(ByVal value As Boolean) Implements System.Windows.Forms.IButtonControl.NotifyDefault

        End Sub

        ' Summary:
        '     Generates a System.Windows.Forms.Control.Click event for a control.
        Public Sub PerformClick() Implements System.Windows.Forms.IButtonControl.PerformClick
            ' Subscribers are notified first. The form is then closed only when a DialogResult
            ' other than None is set and the button sits on a form.
            RaiseEvent Click(Me, New System.EventArgs())
            If DialogResult <> System.Windows.Forms.DialogResult.None Then
                If ParentForm IsNot Nothing Then
                    ParentForm.Close()
                End If
            End If
        End Sub
#End Region

#Region "Property  - SchriftSize, Width, Height, Setter"
        ''' <summary>
        ''' Enable des Buttons
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Boolean), "True")> _
            <System.ComponentModel.Description("Enable des Buttons")> _
            <System.ComponentModel.Browsable(True)> _
            <System.ComponentModel.Category("Galnelio")> _
            Public Overloads Property Enabled() As Boolean
            Get
                ' Setting this property raises EnabledChanged, whose two handlers each repaint as
                ' well, so the setter's own DoPaint is the third paint.
                Return MyBase.Enabled
            End Get
            Set(ByVal value As Boolean)
                MyBase.Enabled = value
                DoPaint()
            End Set
        End Property

#End Region



#Region "mouse events"
        ''' <summary>
        ''' This is one of two handlers for EnabledChanged; both end in DoPaint.
        ''' </summary>
        Private Sub ButtonLanguage_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
            DoPaint()
        End Sub
        ''' <summary>
        ''' localThis is the same object as Me, cast to this type.
        ''' </summary>
        Private Sub ButtonLanguage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

            Dim localThis As ButtonLanguage = CType(Me, ButtonLanguage)


            If Me.Enabled = True Then

                'FUNCTION 1:
                localThis.m_BorderInnerOffset = c_BorderInnerOffsetDown 'make to appear sunken
                ' The mouse-down colors and the text offset of 1 are set before DoPaint runs.
                Me.setMyBaseBackColor(localThis.m_BackColorMouseDown)
                'Die Forecolor ändern
                MyBase.ForeColor = localThis.m_ForeColorMouseDown
                localThis.m_BorderInnerColor = localThis.m_BorderInnerColorDown
                localThis.m_BorderColor = localThis.m_BorderColorMouseDown
                localThis.m_offsetTopAndLeft = 1
                localThis.DoPaint()

            End If
        End Sub

        ''' <summary>
        ''' Mouse enter switches to the hover picture and the hand cursor. DoPaint(True) swaps the
        ''' gradient ends in the new design, and Refresh forces the control to redraw at once.
        ''' </summary>
        Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
            'FUNCTION 2:
            If Me.Enabled = True Then
                Dim localThis As ButtonLanguage = CType(Me, ButtonLanguage)

                localThis.Picture2Draw = localThis.Picture2DrawHover
                localThis.m_BorderInnerOffset = c_BorderInnerOffsetEnter
                localThis.m_BorderInnerColor = localThis.m_BorderInnerColorMouseEnter
                localThis.m_BorderColor = localThis.m_BorderColorMouseEnter
                localThis.m_offsetTopAndLeft = 0
                localThis.Cursor = Cursors.Hand
                'switch forecolor
                Me.setMyBaseBackColor(localThis.m_BackColorMouseEnter)
                MyBase.ForeColor = localThis.m_ForeColorMouseEnter
                localThis.DoPaint(True)
                Me.Refresh()
            Else
                Return

            End If

        End Sub
        Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
            'FUNCTION 5:
            Dim localThis As ButtonLanguage = CType(Me, ButtonLanguage)

            ' When disabled, the picture, colors and cursor are left untouched.
            If Me.Enabled = False Then Return


            ' Restores the default picture and colors and the normal cursor that mouse enter
            ' replaced.
            localThis.Picture2Draw = localThis.Picture2DrawDefault
            Me.setMyBaseBackColor(localThis.m_BackColorDefault)
            MyBase.ForeColor = localThis.m_ForeColorDefault
            localThis.m_BorderInnerColor = localThis.m_BorderInnerColorDefault
            localThis.m_BorderColor = localThis.m_BorderColorDefault

            localThis.m_BorderInnerOffset = 0
            localThis.m_offsetTopAndLeft = 0
            localThis.Cursor = Cursors.Default
            localThis.DoPaint()
        End Sub

        ''' <summary>
        ''' This handles the base Click; the shadowed Click is raised only afterwards and only while
        ''' enabled, with the original sender and arguments.
        ''' </summary>
        Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
            'FUNCTION 3:
            Dim localThis As ButtonLanguage = CType(Me, ButtonLanguage)
            If localThis.Enabled = True Then
                Me.setMyBaseBackColor(localThis.m_BackColorDefault)
                MyBase.ForeColor = localThis.m_ForeColorDefault
                localThis.m_BorderInnerColor = localThis.m_BorderInnerColorDefault
                localThis.m_BorderColor = localThis.m_BorderColorDefault
                localThis.m_BorderInnerOffset = 0
                localThis.m_offsetTopAndLeft = 0
                localThis.Cursor = Cursors.Default
                localThis.DoPaint()

                RaiseEvent Click(sender, e)
            Else
                Return

            End If
        End Sub
#End Region

        ''' <summary>
        ''' Acts only when the sender is a ButtonLanguage. It paints twice, and the second,
        ''' unswitched paint produces the final bitmap.
        ''' </summary>
        Private Sub TextKey_chanched(ByVal sender As Object)
            Dim localThis As ButtonLanguage = CType(Me, ButtonLanguage)

            If TypeOf sender Is ButtonLanguage Then

                Me.setMyBaseBackColor(localThis.m_BackColorDefault)
                MyBase.ForeColor = localThis.m_ForeColorDefault
                localThis.m_BorderInnerColor = localThis.m_BorderInnerColorDefault
                localThis.m_BorderColor = localThis.m_BorderColorDefault
                localThis.m_BorderInnerOffset = 0
                localThis.m_offsetTopAndLeft = 0
                Me.Cursor = Cursors.Default
                localThis.DoPaint(True)
                Me.DoPaint()
            End If

        End Sub


        ''' <summary>
        ''' This is the second EnabledChanged handler; it sets the base colors through
        ''' setMyBaseBackColor and setMyBaseForeColor before repainting.
        ''' </summary>
        Private Sub Button_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
            Dim localThis As ButtonLanguage = CType(Me, ButtonLanguage)
            If Me.Enabled = True Then
                Me.setMyBaseBackColor(localThis.m_BackColorDefault)
                Me.setMyBaseForeColor(localThis.m_ForeColorDefault)
                localThis.m_BorderInnerColor = localThis.m_BorderInnerColorDefault
                localThis.m_BorderColor = localThis.m_BorderColorDefault
                localThis.m_BorderInnerOffset = 0
                localThis.m_offsetTopAndLeft = 0
            Else
                Me.setMyBaseBackColor(localThis.m_BackColorEnabled)
                Me.setMyBaseForeColor(localThis.m_ForeColorEnabled)
                localThis.m_BorderInnerColor = localThis.m_BorderInnerColorEnabled
                localThis.m_BorderColor = localThis.m_BorderColorEnabled
                localThis.m_BorderInnerOffset = 0
            End If
            localThis.DoPaint()
        End Sub
        ''' <summary>
        ''' Repaints whenever the control is placed in a different parent container.
        ''' </summary>
        Private Sub ButtonLanguage_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
            DoPaint()
        End Sub

        ''' <summary>
        ''' Every size change needs a bitmap of the new size; passing True draws the swapped
        ''' gradient in the new design.
        ''' </summary>
        Private Sub ButtonLanguage_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
            Me.DoPaint(True)
        End Sub
    End Class

End Namespace
