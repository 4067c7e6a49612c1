' A Windows Forms panel that starts out transparent and double-buffered. It uses Obsolete-marked
' Shadows declarations to hide a long list of inherited events from code typed as this class. It
' pins the background colour so that its public Backcolor property cannot change it;
' setMyBaseBackcolor is the one member that can. Only the static type of a reference decides which
' members a caller reaches. Code holding a System.Windows.Forms.Panel or Control reference still
' gets the base events and the real BackColor setter.
Namespace Galnelio.Controls
Public Class Panel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Each Shadows event hides the inherited member of the same name only for code that refers to
    ''' this class. This class never raises any of these new events, so a handler added through this
    ''' type is never called. The framework keeps raising the base events, and handlers added
    ''' through a base-typed reference still run. Obsolete with only a message produces a compiler
    ''' warning at each use, not an error.
    ''' </summary>
    <Obsolete("Nicht verwenden!")> Public Shadows Event Activated(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event AutoSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event AutoValidateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BackgroundImageChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BackgroundImageLayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event CausesValidationChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ChangeUICues(ByVal sender As Object, ByVal e As UICuesEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ContextMenuChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ContextMenuStripChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' This hides Component.Disposed for references of this type only. Disposal itself still raises
    ''' the base event.
    ''' </summary>
    <Obsolete("Nicht verwenden!")> Public Shadows Event Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DockChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
    ''' <summary>
    ''' The name EventDragLeave matches no inherited event, so this declaration adds a new event.
    ''' The declaration that shadows the inherited DragLeave is the one further down.
    ''' </summary>
    <Obsolete("Nicht verwenden!")> Public Shadows Event EventDragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DragOver(ByVal sender As Object, ByVal e As DragEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Enter(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event FontChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event HelpRequested(ByVal sender As Object, ByVal hlpevent As HelpEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ImeModeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Invalidated(ByVal sender As Object, ByVal e As InvalidateEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Layout(ByVal sender As Object, ByVal e As LayoutEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Leave(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Load(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MarginChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Move(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event PaddingChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Shadowing Paint does not change how the control draws. It only hides the subscription point;
    ''' the base painting pipeline still runs.
    ''' </summary>
    <Obsolete("Nicht verwenden!")> Public Shadows Event Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event QueryAccessibilityHelp(ByVal sender As Object, ByVal e As QueryAccessibilityHelpEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event QueryContinueDrag(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event RegionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' This shadowing declaration never touches CancelEventArgs.Cancel. Validation continues or
    ''' stops only according to handlers on the base Validating event.
    ''' </summary>
    <Obsolete("Nicht verwenden!")> Public Shadows Event Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    ''' <summary>
    ''' This is the declaration that hides the inherited DragLeave, alongside the separately named
    ''' EventDragLeave above.
    ''' </summary>
    <Obsolete("Nicht verwenden!")> Public Shadows Event DragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Validated(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The constructor writes MyBase.BackColor directly. Writing through Me would reach the
    ''' shadowed Backcolor, whose setter does nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.BackColor = Drawing.Color.Transparent
        ' These flags are set after MyBase.New, so they apply on top of whatever the base
        ' constructor set. Together they make the control paint itself into an off-screen buffer
        ' inside WM_PAINT rather than erasing the background separately, which reduces flicker.
        Call Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

    ''' <summary>
    ''' VB names are case-insensitive, so Backcolor shadows the inherited BackColor. It has no As
    ''' clause, so its type is Object. Any assignment through this class, including one the designer
    ''' writes into InitializeComponent, is silently dropped. For example, after panel.Backcolor =
    ''' Color.Red the getter still returns Transparent.
    ''' </summary>
    Public Shadows Property Backcolor()
        Get
            ' This returns the real base colour, boxed as Object. Callers that need a Color must
            ' convert it back.
            Return MyBase.BackColor
        End Get
        Set(ByVal value)

        End Set
    End Property

    ''' <summary>
    ''' This is the way to change the colour through this type after construction. For example,
    ''' setMyBaseBackcolor(Color.White) makes the Backcolor getter return White, while assigning
    ''' Backcolor leaves the colour unchanged.
    ''' </summary>
    Public Sub setMyBaseBackcolor(ByVal p_color As Drawing.Color)
        ' The colour is passed straight to the base setter, so any value the base control rejects
        ' fails here with the base control's exception.
        MyBase.BackColor = p_color
    End Sub
End Class
End Namespace
