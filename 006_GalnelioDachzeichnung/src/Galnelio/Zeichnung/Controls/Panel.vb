' Provides the panel that frames a drawing. It starts with a transparent background, lets its
' hosting form switch double buffering, keeps arrow keys and Tab for its own KeyDown handling, and
' drops out of the tab order while hidden. Its public Backcolor has no effect when assigned, so
' the background color can only be changed through setMyBaseBackcolor. A long list of inherited
' events is redeclared with Shadows and marked obsolete. The class never raises them, so handlers
' attached through a reference of this type are not called.
Option Strict On
Imports Galnelio.Dachzeichnung
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Namespace Global.Galnelio.Zeichnung.Controls
''' <summary>
''' Nicht verwenden. Wird über Reflection compiled.
''' </summary>
Public Class Panel
    Inherits System.Windows.Forms.Panel
    ''' <summary>
    ''' The base constructor runs first. The background is then set through MyBase because the
    ''' Backcolor property of this class ignores any value assigned to it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Visual Basic names are case-insensitive, so this property hides the inherited BackColor with
    ''' an Object-typed one. A designer or caller writing to it changes nothing.
    ''' </summary>
    Public Property Backcolor As Object
        Get
            ' The getter returns the base Color boxed as Object, so callers must cast the result
            ' back to Color before using it as one.
            Return MyBase.BackColor
        End Get
        Set(value As Object)

        End Set
    End Property

    ''' <summary>
    ''' This is the route that changes the real background color after construction. For example,
    ''' setMyBaseBackcolor(Color.White) replaces the transparent default set in the constructor.
    ''' </summary>
    Public Sub setMyBaseBackcolor(p_color As Color)
        MyBase.BackColor = p_color
    End Sub

    ''' <summary>
    ''' Makes the protected DoubleBuffered of the control settable by the form that hosts the
    ''' panel.
    ''' </summary>
    Public Shadows Property DoubleBuffered As Boolean
        Get
            ' Setting this from the host turns on the control's own double buffering, which can
            ' reduce flicker when the drawing is repainted.
            Return MyBase.DoubleBuffered
        End Get
        Set(value As Boolean)
            MyBase.DoubleBuffered = value
        End Set
    End Property

    ''' <summary>
    ''' Die Pfeiltasten und Tab sind Tasten des Rahmens der Zeichnung (sein KeyDown verschiebt oder waehlt das naechste
    ''' Modul), sie wechseln nicht den Fokus.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' keyData includes modifier bits, so only the plain keys match the list. Shift+Tab arrives
        ' as Keys.Tab Or Keys.Shift, is not found by Contains, and is decided by the base class. A
        ' bare Left returns True and reaches KeyDown.
        Return {Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Tab}.Contains(keyData) OrElse MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>
    ''' Keeping TabStop equal to Visible means a hidden panel cannot receive focus via Tab, and it
    ''' becomes a tab stop again as soon as it is shown. This handler is tied to the inherited
    ''' VisibleChanged, which is not shadowed below.
    ''' </summary>
    Private Sub Panel_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        MyBase.TabStop = MyBase.Visible
    End Sub

    ''' <summary>
    ''' Each following declaration hides the inherited event of the same name for code typed as this
    ''' class. The Obsolete attribute makes any subscription through that type show a compiler
    ''' warning with the given text.
    ''' </summary>
    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Activated(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event AutoSizeChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event AutoValidateChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event BackColorChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event BackgroundImageChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event BackgroundImageLayoutChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event BindingContextChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event CausesValidationChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ChangeUICues(sender As Object, e As UICuesEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ClientSizeChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ContextMenuChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ContextMenuStripChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ControlRemoved(sender As Object, e As ControlEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event CursorChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Handlers attached to this Disposed are not called when the component is disposed, because
    ''' this class never raises it.
    ''' </summary>
    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Disposed(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event DockChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event DoubleClick(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event DragDrop(sender As Object, e As DragEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event DragEnter(sender As Object, e As DragEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event EventDragLeave(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event DragOver(sender As Object, e As DragEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event EnabledChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Enter(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event FontChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ForeColorChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event GiveFeedback(sender As Object, e As GiveFeedbackEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event GotFocus(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event HandleCreated(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event HandleDestroyed(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event HelpRequested(sender As Object, hlpevent As HelpEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ImeModeChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Invalidated(sender As Object, e As InvalidateEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event KeyPress(sender As Object, e As KeyPressEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event KeyUp(sender As Object, e As KeyEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Layout(sender As Object, e As LayoutEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Leave(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Load(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event LocationChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MarginChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MouseCaptureChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MouseClick(sender As Object, e As MouseEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MouseDoubleClick(sender As Object, e As MouseEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MouseDown(sender As Object, e As MouseEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MouseHover(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MouseMove(sender As Object, e As MouseEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event MouseUp(sender As Object, e As MouseEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Move(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event PaddingChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Painting is not reported through this event; handlers attached to it do not run, so custom
    ''' drawing through this class's type cannot rely on it.
    ''' </summary>
    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Paint(sender As Object, e As PaintEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event ParentChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event QueryAccessibilityHelp(sender As Object, e As QueryAccessibilityHelpEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event QueryContinueDrag(sender As Object, e As QueryContinueDragEventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event RegionChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event RightToLeftChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event StyleChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event SystemColorsChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event TabIndexChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event TabStopChanged(sender As Object, e As EventArgs)

    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Validating(sender As Object, e As CancelEventArgs)

    ''' <summary>
    ''' This declaration, not EventDragLeave above, is the one whose name matches the inherited
    ''' DragLeave event and so hides it.
    ''' </summary>
    <Obsolete("Nicht verwenden!")>
    Public Shadows Event DragLeave(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Validated closes the list. Events not redeclared here, such as VisibleChanged or KeyDown,
    ''' still reach subscribers through the inherited declarations.
    ''' </summary>
    <Obsolete("Nicht verwenden!")>
    Public Shadows Event Validated(sender As Object, e As EventArgs)

End Class
End Namespace
