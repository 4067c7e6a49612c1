' Base user control for the multilingual Galnelio controls. On construction it turns on
' double-buffered painting, enables drag and drop, picks a background color from the Style color
' groups by its concrete subtype, and registers itself in UiCtrlSprache, from which the Disposed
' handler removes it again. Language switching reaches the control through setLanguage, which
' raises LanguageChanged, while TextKey stores the key and raises TextKeyChanged, so subclasses
' can react to either event. Most inherited WinForms events are redeclared with Shadows and marked
' obsolete. Text and BackColor pass straight through to the base, and the setMyBase helpers write
' the base colors directly.
Imports Galnelio.Controls
Imports PVscout.Sprache
Imports System.ComponentModel
Namespace Galnelio
''' <summary>
''' Basisklasse für alle UserControls in PVScout, die zu den Galnelio-MultiLanguageControls gehören.
''' </summary>
Partial Public Class UserControl
    Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

#Region "Events hinblenden"

    ''' <summary>
    ''' Raised by the TextKey setter with this control as the argument on every assignment,
    ''' including when the new key equals the old one.
    ''' </summary>
    Public Shadows Event TextKeyChanged(ByVal p_obj As Object)
    ''' <summary>
    ''' Raised by setLanguage with no arguments, so handlers must fetch the current texts
    ''' themselves.
    ''' </summary>
    Public Shadows Event LanguageChanged()
    ''' <summary>
    ''' Each Shadows declaration from here on hides the inherited event of the same name for code
    ''' that references this class or a subclass. The Obsolete attribute makes the compiler warn
    ''' wherever one is used. A handler attached through this type binds to the redeclared event,
    ''' not to the one the base control fires.
    ''' </summary>
    <Obsolete("Nicht verwenden!")> Public Shadows Event Activated(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event AutoSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event AutoValidateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BackgroundImageChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BackgroundImageLayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event CausesValidationChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ChangeUICues(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ContextMenuChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ContextMenuStripChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DockChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event EventDragLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Enter(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event FontChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event ImeModeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Leave(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Load(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MarginChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Move(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event PaddingChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event QueryAccessibilityHelp(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryAccessibilityHelpEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event RegionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    <Obsolete("Nicht verwenden!")> Public Shadows Event VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

    ''' <summary>
    ''' Holds the resource key behind the TextKey property; it starts as Nothing.
    ''' </summary>
    Dim m_textKey As String
    'Adresserweiterung!
    Dim m_ToolTipTextNummer As String

    ''' <summary>
    ''' Returns the same value as the Text getter below, but calls the base directly, so any further
    ''' override of Text in a subclass is bypassed.
    ''' </summary>
    Public Function get_myBase_myBase_Text() As String
        Return MyBase.Text
    End Function

    Public Sub New()
        InitializeComponent()
        ' The control paints itself during WM_PAINT into an off-screen buffer, which avoids
        ' flicker on redraw. DoubleBuffered below sets the same buffering through the property.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        ' Lets items be dropped on the control itself. The drag events are shadowed above, so a
        ' handler attached through this type does not receive the base control's drops.
        Me.AllowDrop = True
        Me.DoubleBuffered = True
        If Me.Parent IsNot Nothing Then
            If Me.Parent.Name.Contains("") Then
                MyBase.BackColor = Style.Color.Allgemein.getContentBackColor()
            Else
                MyBase.BackColor = Style.Color.SubNav.getSubNavBackColor()
            End If
        End If
        ' These type checks run after the parent-based color and one after another, so a matching
        ' subtype's color replaces whatever was set before. TypeOf Me tests the runtime type, so a
        ' check already applies while a subclass is being constructed.
        If TypeOf Me Is Galnelio.Controls.Navigation.UserSubNavHistory Then
            MyBase.BackColor = Style.Color.NavHistory.getSubNavHistoryBackColor()
        End If
        If TypeOf Me Is Galnelio.Controls.StatusMonitor.UserControl Then
            MyBase.BackColor = Style.Color.StatusMonitor.getStatusMonitorBackColor()
        End If
        If TypeOf Me Is Galnelio.Controls.PVObjektPosition Then
            MyBase.BackColor = Style.Color.Roof.getRoofPointPositionBackcolor()
        End If
        If TypeOf Me Is Galnelio.Controls.Quicktip.UserControl Then
            MyBase.BackColor = Style.Color.QuickTip.getQuicktipBackcolor()
        End If
        ' Registers the control in UiCtrlSprache. UserControlDisposed removes it again, and the
        ' two calls must stay paired so that disposed controls are not left in the collection.
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            UiCtrlSprache.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' One method implements setLanguage for both language interfaces. A subclass override must
    ''' call MyBase.setLanguage to keep LanguageChanged firing.
    ''' </summary>
    Public Overridable Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
        RaiseEvent LanguageChanged()
    End Sub

    Public Overridable Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(ByVal value As String)
            ' The value is stored unchecked, so Nothing or an empty key is accepted and still
            ' raises TextKeyChanged.
            m_textKey = value
            RaiseEvent TextKeyChanged(Me)
        End Set
    End Property


    ''' <summary>
    ''' TextNummer des Quicktips für neuen Adresser
    ''' </summary>
    <ComponentModel.Category("Galnelio"), _
    ComponentModel.Description("TextNummer des InfoTipps / QuickTip"), _
    ComponentModel.DefaultValue(GetType(Object), Nothing), _
    ComponentModel.Browsable(True)> _
    Public Property ToolTipTextNummer() As String
        Get
            Return m_ToolTipTextNummer
        End Get
        Set(ByVal value As String)

            ' Null or empty input is ignored, so the previous number and tooltip stay in place;
            ' this setter cannot clear them.
            If String.IsNullOrEmpty(value) Then Exit Property
            m_ToolTipTextNummer = value
            ' Looks the number up as a text key via Sprache.getText and passes the result to
            ' ModPVscout.SetToolTip for this control. The tooltip text is fixed at the time of
            ' assignment, and setLanguage does not refresh it.
            Global.ModPVscout.SetToolTip(Me, Global.PVscout.Sprache.Sprache.getText(value))
        End Set
    End Property


    ''' <summary>
    ''' Hidden from the property grid; get and set pass straight through to the base Text.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Overloads hides the inherited BackColor by name and signature; both accessors read and write
    ''' the base value unchanged.
    ''' </summary>
    Public Overloads Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
        End Set
    End Property
    ''' <summary>
    ''' Writes the base BackColor directly, the same way the constructor does, without going through
    ''' this class's property.
    ''' </summary>
    Public Sub setMyBaseBackColor(ByVal p_color As System.Drawing.Color)
        MyBase.BackColor = p_color
    End Sub

    ''' <summary>
    ''' Writes the base ForeColor directly; this class does not redeclare ForeColor.
    ''' </summary>
    Public Sub setMyBaseForeColor(ByVal p_color As System.Drawing.Color)
        MyBase.ForeColor = p_color
    End Sub

    ''' <summary>
    ''' Runs on the Disposed event and removes the control from UiCtrlSprache, undoing the
    ''' registration made in the constructor.
    ''' </summary>
    Private Sub UserControlDisposed(p_Sender As System.Object, e As System.EventArgs) Handles Me.Disposed
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then UiCtrlSprache.Remove(Me)
    End Sub

End Class
End Namespace
