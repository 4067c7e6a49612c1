' Provides a numeric up-down box whose allowed range is held in MaximumReal and MinimumReal
' instead of the base Maximum and Minimum, which the constructor opens to the full Decimal range.
' The range is applied in two places. The up and down buttons refuse a step that would leave it,
' and losing focus clamps or resets the typed text and raises ValueWasSetToMaximum or
' ValueWasSetToMinimum. Key presses are handed to a shared tester helper, and the shadowed
' ValueChanged is raised both from the base value change and from every key release. A long list
' of inherited control events is hidden behind obsolete shadow declarations.
Imports System.ComponentModel
Imports Galnelio.Helper

Namespace Galnelio.Controls
Public Class NumericUpDownDecimal
    Inherits NumericUpDown

#Region "Galnelio.Maximum"
    ''' <summary>
    ''' Browsable(False) keeps this out of the designer grid. The getter always reports
    ''' Decimal.MaxValue, matching the base value set in the constructor, and the setter discards
    ''' whatever is assigned, so the real upper limit has to be set through MaximumReal.
    ''' </summary>
    <Browsable(False)> _
    <Category("Galnelio")> _
    <Description("Maximum der Eingabe")> _
    Public Shadows Property Maximum() As Decimal
        Get
            Return Decimal.MaxValue
        End Get
        Set(ByVal value As Decimal)
        End Set
    End Property
#End Region

#Region "Galnelio.Minimum"
    ''' <summary>
    ''' Mirrors Maximum: it always reports Decimal.MinValue and ignores assignments, so the real
    ''' lower limit has to be set through MinimumReal.
    ''' </summary>
    <Browsable(False)> _
    <Category("Galnelio")> _
    <Description("Minimum der Eingabe")> _
    Public Shadows Property Minimum() As Decimal
        Get
            Return Decimal.MinValue
        End Get
        Set(ByVal value As Decimal)
        End Set
    End Property
#End Region

#Region "Galnelio.MaximumReal"
    ''' <summary>
    ''' Backing field for the upper limit. As a Decimal field it starts at zero, so until
    ''' MaximumReal is set, the up button and focus loss treat zero as the ceiling.
    ''' </summary>
    Private m_MaximumReal As Decimal
    <Browsable(True)> _
    <Category("Galnelio")> _
    <Description("Maximum des erlaubten Zahlenbereiches")> _
    Public Property MaximumReal() As Decimal
        Get
            Return Me.m_MaximumReal
        End Get
        Set(ByVal value As Decimal)
            Me.m_MaximumReal = value
        End Set
    End Property
#End Region

#Region "Galnelio.MinimumReal"
    ''' <summary>
    ''' Backing field for the lower limit. It also starts at zero, so by default AllowMinus returns
    ''' False and empty text resets to zero.
    ''' </summary>
    Private m_MinimumReal As Decimal
    <Browsable(True)> _
    <Category("Galnelio")> _
    <Description("Minimum des erlaubten Zahlenbereiches")> _
    Public Property MinimumReal() As Decimal
        Get
            Return Me.m_MinimumReal
        End Get
        Set(ByVal value As Decimal)
            Me.m_MinimumReal = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Every keystroke is passed with its event args to Tester.testNumericEingabe. The fifth
    ''' argument comes from AllowMinus, that is, from whether MinimumReal is below zero.
    ''' </summary>
    Private Sub NumericUpDownDecimal_KeyPress(ByVal p_sender As Object, ByVal p_e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Tester.testNumericEingabe(String.Empty, String.Empty, p_e, True, Me.AllowMinus, False)
    End Sub
    ''' <summary>
    ''' Raises the shadowed ValueChanged after every key release, whether or not the key altered
    ''' anything.
    ''' </summary>
    Private Sub NumericUpDownDecimal_KeyUp(ByVal p_sender As Object, ByVal p_e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        RaiseEvent ValueChanged(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Empty text, or text that IsNumeric rejects such as "abc", resets Value to MinimumReal
    ''' without raising the minimum event. Numeric text outside the range is clamped. Numeric text
    ''' inside the range is not assigned here and is left to the base control.
    ''' </summary>
    Private Sub NumericUpDownDecimal_LostFocus(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles MyBase.LostFocus
        ' The sender is this control itself, because the handler is bound to MyBase.LostFocus.
        Dim ValueText As String = DirectCast(p_sender, NumericUpDownDecimal).Text
        If String.IsNullOrEmpty(ValueText) Then
            Me.Value = Me.MinimumReal
        ElseIf IsNumeric(ValueText) Then
            Dim ValueDecimal As Decimal = CDec(ValueText)
            ' With MaximumReal 100 and text "150", 150 > 100, so Value becomes 100 and
            ' ValueWasSetToMaximum is raised. The following check still compares the parsed 150,
            ' not the new Value.
            If ValueDecimal > Me.MaximumReal Then
                Me.Value = Me.MaximumReal
                Console.WriteLine("" & Me.Name)
                RaiseEvent ValueWasSetToMaximum(Me)
            End If
            ' With MinimumReal 0 and text "-5", -5 < 0, so Value becomes 0 and
            ' ValueWasSetToMinimum is raised.
            If ValueDecimal < Me.MinimumReal Then
                Me.Value = Me.MinimumReal
                Console.WriteLine("" & Me.Name)
                RaiseEvent ValueWasSetToMinimum(Me)
            End If
        Else
            Me.Value = Me.MinimumReal
        End If
    End Sub
    ''' <summary>
    ''' Forwards the base ValueChanged to the shadowed event, so subscribers of this type receive
    ''' real value changes and key releases through one event.
    ''' </summary>
    Private Sub NumericUpDownDecimal_ValueChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles MyBase.ValueChanged
        RaiseEvent ValueChanged(Me, p_e)
    End Sub

#Region "Hidden Events"
    ''' <summary>
    ''' Each line shadows an inherited event with a new one marked obsolete, so code subscribing
    ''' through this type gets a compiler warning. None of these is raised anywhere in this class,
    ''' and the handlers here bind to the MyBase events instead.
    ''' </summary>
    <Obsolete("nicht verwenden!")> Public Shadows Event AutoSizeChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event BackColorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event BindingContextChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event CausesValidationChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ChangeUICues(ByVal p_sender As Object, ByVal p_e As UICuesEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Click(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ClientSizeChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ContextMenuChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ContextMenuStripChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ControlAdded(ByVal p_sender As Object, ByVal p_e As ControlEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ControlRemoved(ByVal p_sender As Object, ByVal p_e As ControlEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event CursorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Disposed(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event DockChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event DoubleClick(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event DragDrop(ByVal p_sender As Object, ByVal p_e As DragEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event DragEnter(ByVal p_sender As Object, ByVal p_e As DragEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event DragLeave(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event DragOver(ByVal p_sender As Object, ByVal p_e As DragEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event EnabledChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Enter(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event FontChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ForeColorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event GiveFeedback(ByVal p_sender As Object, ByVal p_e As GiveFeedbackEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event GotFocus(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event HandleCreated(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event HandleDestroyed(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event HelpRequested(ByVal p_sender As Object, ByVal hlpevent As HelpEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ImeModeChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Invalidated(ByVal p_sender As Object, ByVal p_e As InvalidateEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event KeyDown(ByVal p_sender As Object, ByVal p_e As KeyEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event KeyPress(ByVal p_sender As Object, ByVal p_e As KeyPressEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event KeyUp(ByVal p_sender As Object, ByVal p_e As KeyEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Layout(ByVal p_sender As Object, ByVal p_e As LayoutEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Leave(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event LocationChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event LostFocus(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event MarginChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event MouseCaptureChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event MouseClick(ByVal p_sender As Object, ByVal p_e As MouseEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event MouseDoubleClick(ByVal p_sender As Object, ByVal p_e As MouseEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event MouseDown(ByVal p_sender As Object, ByVal p_e As MouseEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event MouseUp(ByVal p_sender As Object, ByVal p_e As MouseEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event MouseWheel(ByVal p_sender As Object, ByVal p_e As MouseEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Move(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Paint(ByVal p_sender As Object, ByVal p_e As PaintEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event ParentChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event PreviewKeyDown(ByVal p_sender As Object, ByVal p_e As PreviewKeyDownEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event QueryAccessibilityHelp(ByVal p_sender As Object, ByVal p_e As QueryAccessibilityHelpEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event QueryContinueDrag(ByVal p_sender As Object, ByVal p_e As QueryContinueDragEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event RegionChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Resize(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event RightToLeftChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Scroll(ByVal p_sender As Object, ByVal p_e As ScrollEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event SizeChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event StyleChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event SystemColorsChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event TabIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event TabStopChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Validated(ByVal p_sender As Object, ByVal p_e As EventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event Validating(ByVal p_sender As Object, ByVal p_e As CancelEventArgs)
    <Obsolete("nicht verwenden!")> Public Shadows Event VisibleChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
#End Region

    ''' <summary>
    ''' Raised only from the focus-loss handler when numeric text is clamped. They carry just the
    ''' sender, with no old or new value.
    ''' </summary>
    Public Event ValueWasSetToMaximum(ByVal p_sender As Object)
    Public Event ValueWasSetToMinimum(ByVal p_sender As Object)
    ''' <summary>
    ''' Hides the base ValueChanged. It is raised from the KeyUp handler and from the handler of the
    ''' base ValueChanged.
    ''' </summary>
    Public Shadows Event ValueChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)

    ''' <summary>
    ''' Opening the base range to the whole Decimal span keeps the base control from clamping values
    ''' itself. Range checks are left to MaximumReal and MinimumReal in the button overrides and the
    ''' focus-loss handler.
    ''' </summary>
    Public Sub New()
        MyBase.Minimum = Decimal.MinValue
        MyBase.Maximum = Decimal.MaxValue
        ' Colours and font come from the shared style helpers when the style check returns True.
        ' Otherwise the control uses fixed black text on a light grey of 245, 245, 245 and keeps
        ' its inherited font.
        If ModStyleVerwaltung.PVscout20Design() Then
            Me.ForeColor = Style.Color.Allgemein.getRegKartenDefaultForeColor()
            Me.BackColor = Style.Color.Numeric.getNumericDefaultBackColor()
            Me.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Else
            Me.ForeColor = Color.Black
            Me.BackColor = Color.FromArgb(245, 245, 245)
        End If
        Me.ContextMenuStrip = New ContextMenuStrip
    End Sub

    ''' <summary>
    ''' True exactly when MinimumReal is negative. With the default of zero it returns False, and
    ''' that result is passed to the keystroke tester.
    ''' </summary>
    Public Function AllowMinus() As Boolean
        If Me.MinimumReal < 0 Then Return True
        Return False
    End Function

#Region "Overridden Members"
    ''' <summary>
    ''' A step that would fall below MinimumReal is skipped, not clamped. With Value 0.5, Increment
    ''' 1 and MinimumReal 0, 0.5 - 1 = -0.5 is below 0, so Value stays 0.5.
    ''' </summary>
    Public Overrides Sub DownButton()
        If (Me.Value - Me.Increment) >= Me.MinimumReal Then
            Me.Value -= Me.Increment
        End If
    End Sub

    ''' <summary>
    ''' Same rule upward. With Value 9.5, Increment 1 and MaximumReal 10, 10.5 &gt; 10, so no step
    ''' is taken and Value stays 9.5 rather than becoming 10.
    ''' </summary>
    Public Overrides Sub UpButton()
        If (Me.Value + Me.Increment) <= Me.MaximumReal Then
            Me.Value += Me.Increment
        End If
    End Sub
#End Region
End Class
End Namespace
