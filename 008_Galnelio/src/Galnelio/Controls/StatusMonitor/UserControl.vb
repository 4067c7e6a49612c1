' Shows status messages as a vertical stack of labels inside the scrolling panel panSpacer, and
' draws a separator line across the top of the control. setStatusMonitor adds one label per
' message object. A multilingual message gets a StatusMonitorLabelLanguage and any other message a
' StatusMonitorLabel. The text is also passed to the parent form's first owned FrmBase. The reset,
' hide and remove methods take labels out by object, channel, Show mode or Farbe and then restack
' the rest. When no label is left, showHide(False) clears the panel and repaints the line in its
' inactive color. Labels whose message has a Link get click and hover handlers, and a click goes
' to the parent form's UserSubNav.
Imports ReportPrintingFramework
Imports Galnelio

Namespace Galnelio.Controls.StatusMonitor
Public Class UserControl
    Inherits Galnelio.UserControl

    Friend WithEvents g_dlgMain As FrmMain
    ''' <summary>
    ''' Horizontal insets of the separator line that doPaint draws, measured from the left and right
    ''' edges of the control.
    ''' </summary>
    Public m_offsetLeft As Integer
    Public m_offsetRight As Integer
    ''' <summary>
    ''' Vertical gap added between stacked labels in setStatusMonitor and in the restacking after a
    ''' removal. reorder_Items uses a fixed 2 px gap instead.
    ''' </summary>
    Private m_offsetZwischenLabels As Integer

    '--------------------------------------------------------------------------------------------------------------
    ' EINSTELLUNGEN
    '--------------------------------------------------------------------------------------------------------------
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Clears any background image on panSpacer. doPaint draws its bitmap on the user control,
        ' not on this panel.
        Me.panSpacer.BackgroundImage = Nothing

    End Sub

    ''' <summary>
    ''' The getter returns the base color. The setter always applies the status-monitor back color
    ''' from Style, whatever value is passed, and doPaint clears its bitmap with this color.
    ''' </summary>
    Public Property Backcolor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = Style.Color.StatusMonitor.getStatusMonitorBackColor
        End Set
    End Property

    ''' <summary>
    ''' Adds a label for obj unless a label already holds an equal Objekt. New labels go below the
    ''' existing ones, and then errors are moved to the top.
    ''' </summary>
    Public Sub setStatusMonitor(sender As Object, obj As Objekt)
        Dim p_UserControl As UserControl
        p_UserControl = Me
        ' CDbl runs outside any Try, so a Channel that can't convert throws to the caller. A
        ' channel equal to 90000 is only shown in this control and is not forwarded to the status
        ' bar.
        If CDbl(obj.Message.Channel) <> 90000 Then
            If Me.ParentForm IsNot Nothing Then
                If Me.ParentForm.OwnedForms IsNot Nothing Then
                    If Me.ParentForm.OwnedForms.GetLength(0) > 0 Then
                        If TypeOf (Me.ParentForm.OwnedForms(0)) Is FrmBase Then
                            Try
                                If obj.MultiLingual Then
                                    ' For multilingual messages the text shown in the status bar
                                    ' is looked up through TextKey. Otherwise the message's
                                    ' ToString is used.
                                    TryCast(Me.ParentForm.OwnedForms(0), FrmBase).setStatus(Global.PVscout.Sprache.Sprache.getText((obj.Message.TextKey)))
                                Else
                                    TryCast(Me.ParentForm.OwnedForms(0), FrmBase).setStatus(obj.Message.ToString)
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            End If
        End If

        Dim p_Control As Control
        Try
            ' Scrolls to the origin first, because Location inside an auto-scrolling panel is
            ' relative to the current scroll offset. Without this, Y values computed from 0 would
            ' be shifted.
            Me.panSpacer.AutoScrollPosition = New Point(0, 0)
            Dim lab As Control
            Dim point As New Point
            point = New Point(0, 0)
            Dim neu As Boolean = False
            ' Layout is suspended on both the control and the panel so that adding and moving
            ' labels causes one layout pass, when the ResumeLayout and PerformLayout calls at the
            ' end run.
            p_UserControl.SuspendLayout()
            p_UserControl.panSpacer.SuspendLayout()
            Try
                'existiert schon?
                For Each lab In p_UserControl.panSpacer.Controls
                    If TypeOf (lab) Is StatusMonitorLabelLanguage Then
                        ' Each existing label pushes the insertion point down by its height plus
                        ' the gap. With a gap of 3 and two labels 20 px high, the new label lands
                        ' at Y = 46.
                        point.Y += m_offsetZwischenLabels + lab.Height
                        If Objekt.Equals(CType(lab, StatusMonitorLabelLanguage).Objekt, obj) Then
                            ' Despite its name, neu becomes True when an equal Objekt is already
                            ' shown. In that case nothing is added.
                            neu = True
                        End If
                    End If
                    If TypeOf (lab) Is StatusMonitorLabel Then
                        point.Y += m_offsetZwischenLabels + lab.Height
                        If Objekt.Equals(CType(lab, StatusMonitorLabel).Objekt, obj) Then
                            neu = True
                        End If
                    End If

                Next
                If Not neu Then
                    If obj.MultiLingual Then
                        p_Control = New StatusMonitorLabelLanguage

                        CType(p_Control, StatusMonitorLabelLanguage).Objekt = obj

                    Else

                        p_Control = New StatusMonitorLabel
                        CType(p_Control, StatusMonitorLabel).Objekt = obj

                    End If

                    ' The fore color comes from the style table entry named by obj.FarbeKey.
                    p_Control.ForeColor = ModStyleVerwaltung.ColorFromName(obj.FarbeKey)

                    p_Control.Location = New Point(point.X, point.Y)
                    Me.panSpacer.Controls.Add(p_Control)

                    'Handler hinzufügen
                    Me.AddHandlerToLabel(CType(p_Control, Label))
                    Try
                        ' reorder_Items overwrites the Top just set, moving every label into the
                        ' errors-first order with a 5 px start and 2 px gaps. A failure there is
                        ' logged and the label stays added.
                        p_UserControl.reorder_Items()
                    Catch ex As Exception
                        Call Console.WriteLine(ex.Message + " " + ex.StackTrace)
                    End Try
                    ' Adding a label always repaints the separator in its active color.
                    p_UserControl.showHide(True)
                End If
            Catch ex As Exception
                Call Console.WriteLine("Fehler: setStatusMonitor" + ex.StackTrace + " " + ex.Message)
            End Try

            p_UserControl.panSpacer.ResumeLayout(False)
            p_UserControl.panSpacer.PerformLayout()

            p_UserControl.ResumeLayout(False)
            p_UserControl.PerformLayout()
        Catch ex As Exception
            Call Console.WriteLine("Fehler:" + ex.StackTrace + " " + ex.Message)
        End Try
        p_UserControl = Nothing

    End Sub

    ''' <summary>
    ''' Restacks all panel controls so that error labels (see isError) come first in their
    ''' collection order, followed by the rest. Only Top changes, so X positions stay as they are.
    ''' </summary>
    Public Sub reorder_Items()

        ' With an empty panel the lists stay empty and nothing moves. With exactly one control it
        ' is simply placed at Top 5.
        If panSpacer.Controls.Count <> 1 Then
            Dim ustop As List(Of Integer)
            Dim alwaystop As List(Of Integer)
            Dim point_maxX As Integer
            Dim ctrl4 As Control
            Dim ctrl5 As Integer
            Dim ctrl6 As Integer

            point_maxX = 5
            alwaystop = New List(Of Integer)
            ustop = New List(Of Integer)

            'einmal durchlaufen: Fehler nach oben
            For Each ctrl4 In Me.panSpacer.Controls
                ' Indexes are collected before anything is moved. Setting Top does not change the
                ' collection order, so the indexes stay valid in both placement loops.
                If isError(ctrl4) Then
                    alwaystop.Add(Me.panSpacer.Controls.IndexOf(ctrl4))
                End If
                If Not isError(ctrl4) Then
                    ustop.Add(Me.panSpacer.Controls.IndexOf(ctrl4))
                End If
            Next

            For Each ctrl5 In alwaystop
                ' Example: controls at index 0 and 1 are plain and index 2 is an error, all 20 px
                ' high. Index 2 gets Top 5, index 0 gets 27 and index 1 gets 49.
                Me.panSpacer.Controls(ctrl5).Top = point_maxX
                point_maxX = point_maxX + Me.panSpacer.Controls(ctrl5).Height + 2
            Next

            For Each ctrl6 In ustop
                Me.panSpacer.Controls(ctrl6).Top = point_maxX
                point_maxX = point_maxX + Me.panSpacer.Controls(ctrl6).Height + 2
            Next
        Else
            panSpacer.Controls(0).Top = 5
        End If

    End Sub
    ''' <summary>
    ''' A control counts as an error only if it is one of the two label types and its Objekt's Farbe
    ''' equals NOTOK. Nothing and any other control give False.
    ''' </summary>
    Public Function isError(ByVal p_ctrl As System.Windows.Forms.Control) As Boolean

        If p_ctrl Is Nothing Then Return False
        If TypeOf (p_ctrl) Is StatusMonitorLabel Then
            Return Farbe.NOTOK.Equals(CType(CType(p_ctrl, StatusMonitorLabel).Objekt, Objekt).Farbe)
        End If
        If TypeOf (p_ctrl) Is StatusMonitorLabelLanguage Then
            Return Farbe.NOTOK.Equals(CType(CType(p_ctrl, StatusMonitorLabelLanguage).Objekt, Objekt).Farbe)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns True on the first label whose message channel, converted with CDbl, equals p_Channel
    ''' numerically. A channel such as "5.0" therefore matches 5.
    ''' </summary>
    Public Function hasChannel(ByVal p_Channel As Integer) As Boolean

        For Each ctrl As Control In Me.panSpacer.Controls
            If TypeOf (ctrl) Is StatusMonitorLabelLanguage Then
                If CDbl(CType(CType(ctrl, StatusMonitorLabelLanguage).Objekt, Objekt).Message.Channel) = p_Channel Then
                    Return True
                End If
            End If
            If TypeOf (ctrl) Is StatusMonitorLabel Then
                If CDbl(CType(CType(ctrl, StatusMonitorLabel).Objekt, Objekt).Message.Channel) = p_Channel Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Removes every label whose Show is NOTALWAYS and detaches its handlers. It then restacks the
    ''' rest from Y = 0 with the configured gap and hides the monitor if no label remains.
    ''' </summary>
    Public Sub hideNotAlwaysShownStatusMonitor()
        Dim p_Control As UserControl
        Dim mitem As Boolean
        Dim override_ As Boolean
        p_Control = Me

        mitem = False
        override_ = False
        p_Control.SuspendLayout()
        p_Control.panSpacer.SuspendLayout()

        Dim point As Point
        point = New Point(0, 0)
        Try
            Dim ctrl1 As Control
            Me.panSpacer.AutoScrollPosition = New Point(0, 0)
            ' Iterates by index from the end, so removing the current control does not shift the
            ' indexes still to be visited.
            For tel As Integer = p_Control.panSpacer.Controls.Count - 1 To 0 Step -1
                ctrl1 = p_Control.panSpacer.Controls(tel)
                If TypeOf (ctrl1) Is StatusMonitorLabelLanguage Then
                    If Galnelio.Controls.StatusMonitor.Show.Equals(CType(ctrl1, StatusMonitorLabelLanguage).Objekt.Show, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS) Then
                        p_Control.panSpacer.Controls.Remove(ctrl1)
                        ' Handlers are detached before Dispose, using the same Link test that
                        ' decided whether they were attached.
                        Me.RemoveHandlerToLabel(CType(ctrl1, Label))
                        ctrl1.Dispose()
                        override_ = True
                    End If
                End If
                If TypeOf (ctrl1) Is StatusMonitorLabel Then
                    If Galnelio.Controls.StatusMonitor.Show.Equals(CType(ctrl1, StatusMonitorLabel).Objekt.Show, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS) Then
                        p_Control.panSpacer.Controls.Remove(ctrl1)
                        Me.RemoveHandlerToLabel(CType(ctrl1, Label))
                        ctrl1.Dispose()
                        override_ = True
                    End If
                End If
            Next
            ' Restacking happens only when something was removed, so an unchanged panel keeps the
            ' positions that reorder_Items gave it.
            If override_ Then
                Dim ctrl2 As Control
                For Each ctrl2 In p_Control.panSpacer.Controls
                    If TypeOf (ctrl2) Is StatusMonitorLabelLanguage Or TypeOf (ctrl2) Is StatusMonitorLabel Then
                        ctrl2.Location = point
                        point.Y += Me.m_offsetZwischenLabels + ctrl2.Height
                    End If
                Next
            End If

            Dim ctrl3 As Control
            For Each ctrl3 In p_Control.panSpacer.Controls
                If TypeOf (ctrl3) Is StatusMonitorLabelLanguage Or TypeOf (ctrl3) Is StatusMonitorLabel Then
                    mitem = True
                End If
            Next

            ' An empty panel leads to showHide(False), which clears the panel and repaints the
            ' line in its inactive color.
            If Not mitem Then
                p_Control.showHide(False)
            End If
        Catch ex As Exception
            Call Console.WriteLine("Fehler: " + ex.StackTrace + " " + ex.Message)
        End Try
        p_Control.panSpacer.ResumeLayout(False)
        p_Control.panSpacer.PerformLayout()
        p_Control.ResumeLayout(False)
        p_Control.PerformLayout()
        p_Control = Nothing

    End Sub
    ''' <summary>
    ''' Removes the first label whose Objekt equals obj. The swi2 flag stops any later equal label
    ''' from being removed in the same call. The remaining labels are then restacked from Y = 0, and
    ''' the monitor is hidden if none is left.
    ''' </summary>
    Public Sub resetStatusMonitor(ByVal sender As Object, ByVal obj As Objekt)
        Dim p_Control As UserControl
        Dim swi1 As Boolean
        Dim swi2 As Boolean

        Dim point As New Point
        point = New Point(0, 0)
        swi2 = False
        swi1 = False
        p_Control = Me

        p_Control.panSpacer.AutoScrollPosition = New Point(0, 0)
        p_Control.SuspendLayout()
        p_Control.panSpacer.SuspendLayout()
        Try
            Dim ctrl As Control
            For Each ctrl In p_Control.panSpacer.Controls
                If Not swi2 Then
                    If TypeOf (ctrl) Is StatusMonitorLabelLanguage Then
                        If Objekt.Equals(CType(ctrl, StatusMonitorLabelLanguage).Objekt, obj) Then
                            p_Control.panSpacer.Controls.Remove(ctrl)
                            ctrl.Dispose()
                            swi2 = True
                        End If
                    End If
                    If TypeOf (ctrl) Is StatusMonitorLabel Then
                        If Objekt.Equals(CType(ctrl, StatusMonitorLabel).Objekt, obj) Then
                            p_Control.panSpacer.Controls.Remove(ctrl)
                            ctrl.Dispose()
                            swi2 = True

                        End If
                    End If
                End If
            Next

            ' Restacking runs only after a removal. Each remaining label gets Y = previous Y + gap
            ' + previous height.
            If swi2 Then
                Dim ctrl1 As Control
                For Each ctrl1 In p_Control.panSpacer.Controls
                    If TypeOf (ctrl1) Is StatusMonitorLabelLanguage Or TypeOf (ctrl1) Is StatusMonitorLabel Then
                        ctrl1.Location = point
                        point.Y += Me.m_offsetZwischenLabels + ctrl1.Height
                    End If
                Next
            End If

            Dim i As Control
            For Each i In p_Control.panSpacer.Controls
                If TypeOf (i) Is StatusMonitorLabelLanguage Or TypeOf (i) Is StatusMonitorLabel Then
                    swi1 = True
                End If
            Next

            If Not swi1 Then
                p_Control.showHide(False)
            End If
        Catch ex As Exception
            Call Console.WriteLine("Fehler: " + ex.StackTrace + " " + ex.Message)
        End Try

        p_Control.panSpacer.ResumeLayout(False)
        p_Control.panSpacer.PerformLayout()
        p_Control.ResumeLayout(False)
        p_Control.PerformLayout()
        p_Control = Nothing
    End Sub
    ''' <summary>
    ''' Removes every label on the given channel, compared as strings, and tells the parent's first
    ''' owned FrmBase to reset its status text.
    ''' </summary>
    Public Sub resetStatusMonitor(ByVal sender As Object, ByVal p_Channel As String)
        Dim p_Control As UserControl
        p_Control = Nothing
        ' A channel of -1 first hides the monitor, which removes all labels. The loop below then
        ' finds nothing left to match. A value that CDbl can't convert throws here, outside any
        ' Try.
        If CDbl(p_Channel) = -1 Then
            Me.showHide(False)
        End If
        Dim point As Point
        point = New Point(0, 0)
        Dim swi2 As Boolean
        swi2 = False
        Dim swi1 As Boolean
        swi1 = False

        p_Control = Me
        If Me.ParentForm IsNot Nothing Then
            If Me.ParentForm.OwnedForms IsNot Nothing Then
                If Me.ParentForm.OwnedForms.GetLength(0) > 0 Then
                    If TypeOf (Me.ParentForm.OwnedForms(0)) Is FrmBase Then
                        Try
                            ' Errors from resetStatus are ignored, so a failing status bar does
                            ' not stop the labels from being removed.
                            TryCast(Me.ParentForm.OwnedForms(0), FrmBase).resetStatus()
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        End If
        p_Control.SuspendLayout()
        p_Control.panSpacer.SuspendLayout()

        Dim ctrl As Control
        Try
            p_Control.panSpacer.AutoScrollPosition = New Point(0, 0)
            For tel As Integer = p_Control.panSpacer.Controls.Count - 1 To 0 Step -1
                ctrl = p_Control.panSpacer.Controls(tel)
                If TypeOf (ctrl) Is StatusMonitorLabelLanguage Then
                    ' This match is plain string equality on Channel. It is not the numeric
                    ' comparison that hasChannel uses, so "5" and "5.0" are different channels
                    ' here.
                    If CType(ctrl, StatusMonitorLabelLanguage).Objekt.Message.Channel = p_Channel Then
                        p_Control.panSpacer.Controls.Remove(ctrl)
                        ctrl.Dispose()
                        swi2 = True
                    End If
                End If
                If TypeOf (ctrl) Is StatusMonitorLabel Then
                    If CType(ctrl, StatusMonitorLabel).Objekt.Message.Channel = p_Channel Then
                        p_Control.panSpacer.Controls.Remove(ctrl)
                        ctrl.Dispose()
                        swi2 = True
                    End If
                End If
            Next

            If swi2 Then
                Dim ctrl1 As Control
                For Each ctrl1 In p_Control.panSpacer.Controls
                    If TypeOf (ctrl1) Is StatusMonitorLabelLanguage Or TypeOf (ctrl1) Is StatusMonitorLabel Then
                        ctrl1.Location = point
                        point.Y += Me.m_offsetZwischenLabels + ctrl1.Height
                    End If
                Next
            End If

            Dim i As Control
            For Each i In p_Control.panSpacer.Controls
                If TypeOf (i) Is StatusMonitorLabelLanguage Or TypeOf (i) Is StatusMonitorLabel Then
                    swi1 = True
                End If
            Next

            ' When no label is left after the removals, the monitor is hidden and repainted as
            ' inactive.
            If Not swi1 Then
                p_Control.showHide(False)
            End If

        Catch ex As Exception
            Call Console.WriteLine("Fehler: " + ex.StackTrace + " " + ex.Message)
        End Try

        p_Control.panSpacer.ResumeLayout(False)
        p_Control.panSpacer.PerformLayout()
        p_Control.ResumeLayout(False)
        p_Control.PerformLayout()
        p_Control = Nothing
    End Sub

    ''' <summary>
    ''' Hiding first removes all labels. In both cases the separator is repainted, active when shown
    ''' and inactive when hidden.
    ''' </summary>
    Private Sub showHide(ByVal p_show As Boolean)
        Dim p_Control As UserControl
        p_Control = Me
        Try
            If Not p_show Then
                p_Control.removeAllItems()
            End If
            p_Control.doPaint(p_show)
        Catch ex As Exception
            Call Console.WriteLine("Fehler: " + ex.StackTrace + " " + ex.Message)
        End Try

        p_Control = Nothing
        Exit Sub

    End Sub

    ''' <summary>
    ''' Removes and disposes both label types from panSpacer, calling itself after each removal to
    ''' scan the panel again. Handlers are not detached here.
    ''' </summary>
    Private Sub removeAllItems()
        Dim p_Control As UserControl
        Dim ctrl As Control
        p_Control = Me
        For Each ctrl In p_Control.panSpacer.Controls
            If TypeOf (ctrl) Is StatusMonitorLabelLanguage Then
                p_Control.panSpacer.Controls.Remove(CType(ctrl, StatusMonitorLabelLanguage))
                ctrl.Dispose()
                p_Control.removeAllItems()
            End If
            If TypeOf (ctrl) Is StatusMonitorLabel Then
                p_Control.panSpacer.Controls.Remove(CType(ctrl, StatusMonitorLabel))
                ctrl.Dispose()
                p_Control.removeAllItems()
            End If
        Next
        p_Control = Nothing
    End Sub

    ''' <summary>
    ''' Removes every label whose Show is ALWAYS. It goes from the last index down, so removals
    ''' don't shift the indexes still to be visited, then restores the errors-first order.
    ''' </summary>
    Friend Sub removeAlwaysMessages()
        Dim obj As Object
        Dim countmessages As Integer
        Dim override_ As Object

        For countmessages = Me.panSpacer.Controls.Count - 1 To 0 Step -1
            obj = Me.panSpacer.Controls(countmessages)
            ' Controls that are neither label type leave override_ False and are kept.
            override_ = False
            If TypeOf (obj) Is StatusMonitorLabelLanguage Then
                If Galnelio.Controls.StatusMonitor.Show.Equals(CType(obj, StatusMonitorLabelLanguage).Objekt.Show, Galnelio.Controls.StatusMonitor.Show.ALWAYS) Then
                    override_ = True
                End If
            ElseIf TypeOf (obj) Is StatusMonitorLabel Then
                If Galnelio.Controls.StatusMonitor.Show.Equals(CType(obj, StatusMonitorLabel).Objekt.Show, Galnelio.Controls.StatusMonitor.Show.ALWAYS) Then
                    override_ = True
                End If
            End If
            If override_ Then
                Me.panSpacer.Controls.Remove(CType(obj, Control))
                Me.RemoveHandlerToLabel(CType(obj, Label))
                CType(obj, Control).Dispose()
            End If
        Next
        Me.reorder_Items()
    End Sub

    ''' <summary>
    ''' Keeps only labels whose Farbe is NOTOK. Every other label is detached, removed and disposed,
    ''' and the rest are then restacked.
    ''' </summary>
    Friend Sub removeAllMessagesExceptNOTOK()
        Dim obj As Object
        Dim countmessages As Integer
        Dim override_ As Object
        For countmessages = Me.panSpacer.Controls.Count - 1 To 0 Step -1
            obj = Me.panSpacer.Controls(countmessages)
            override_ = False
            If TypeOf (obj) Is StatusMonitorLabelLanguage Then
                If Not Farbe.Equals(CType(obj, StatusMonitorLabelLanguage).Objekt.Farbe, Farbe.NOTOK) Then
                    override_ = True
                End If
            ElseIf TypeOf (obj) Is StatusMonitorLabel Then
                If Not Farbe.Equals(CType(obj, StatusMonitorLabel).Objekt.Farbe, Farbe.NOTOK) Then
                    override_ = True
                End If
            End If
            If override_ Then
                Me.panSpacer.Controls.Remove(CType(obj, Control))
                Me.RemoveHandlerToLabel(CType(obj, Label))
                CType(obj, Control).Dispose()
            End If
        Next
        ' The panel may end up empty here, and reorder_Items handles that without moving anything.
        ' Unlike the reset methods, the monitor is not hidden.
        Me.reorder_Items()
    End Sub

    ''' <summary>
    ''' A label gets Click, MouseEnter and MouseLeave handlers only when its message has a non-empty
    ''' Link, so labels without a link stay inert. Any exception is swallowed.
    ''' </summary>
    Private Sub AddHandlerToLabel(ByVal p_lab As Label)

        Try
            Dim item_sender As Label
            If TypeOf (p_lab) Is StatusMonitorLabel Then
                If String.IsNullOrEmpty(CType(CType(p_lab, StatusMonitorLabel).Objekt, Objekt).Message.Link) Then
                    Exit Sub
                End If
            End If

            If TypeOf (p_lab) Is StatusMonitorLabelLanguage Then
                If String.IsNullOrEmpty(CType(CType(p_lab, StatusMonitorLabelLanguage).Objekt, Objekt).Message.Link) Then
                    Exit Sub
                End If
            End If

            item_sender = p_lab
            AddHandler item_sender.Click, AddressOf Me.LabelClick
            AddHandler item_sender.MouseEnter, AddressOf Me.LabelMouseEnter
            AddHandler item_sender.MouseLeave, AddressOf Me.LabelMouseLeave
            item_sender = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors AddHandlerToLabel: it returns early for the same no-Link labels, so it only detaches
    ''' handlers that were attached.
    ''' </summary>
    Private Sub RemoveHandlerToLabel(ByVal p_lab As Label)

        Try
            If TypeOf (p_lab) Is StatusMonitorLabel Then
                If String.IsNullOrEmpty(CType(CType(p_lab, StatusMonitorLabel).Objekt, Objekt).Message.Link) Then
                    Exit Sub
                End If
            End If
            If TypeOf (p_lab) Is StatusMonitorLabelLanguage Then
                If String.IsNullOrEmpty(CType(CType(p_lab, StatusMonitorLabelLanguage).Objekt, Objekt).Message.Link) Then
                    Exit Sub
                End If
            End If
            RemoveHandler p_lab.Click, AddressOf Me.LabelClick
            RemoveHandler p_lab.MouseEnter, AddressOf Me.LabelMouseEnter
            RemoveHandler p_lab.MouseLeave, AddressOf Me.LabelMouseLeave
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Renders the background as a fresh bitmap the size of the control. The bitmap is filled with
    ''' Backcolor and gets a one-pixel line at y = 0 from m_offsetLeft to Width - m_offsetRight. For
    ''' a width of 300 with both offsets 10, the line runs from x = 10 to x = 290.
    ''' </summary>
    Private Sub doPaint(ByVal p_aktive As Boolean)
        Dim p_Control As UserControl
        p_Control = Me
        Try
            p_Control.SuspendLayout()
            ' A zero width or height makes the Bitmap constructor throw. The Catch still resumes
            ' layout, and the old background stays in place.
            Dim bmp As New Bitmap(p_Control.Width, p_Control.Height)
            Dim g As Graphics
            g = Graphics.FromImage(bmp)
            g.Clear(Me.Backcolor)
            If p_aktive Then
                ' Active uses the status-monitor line color. Inactive uses the sub-navigation back
                ' color instead.
                Using linePen As New Pen(Style.Color.StatusMonitor.getStatusMonitorLineBackColor)
                    g.DrawLine(linePen, Me.m_offsetLeft, 0, p_Control.Width - Me.m_offsetRight, 0)
                End Using
            Else
                Using linePen As New Pen(Style.Color.SubNav.getSubNavBackColor)
                    g.DrawLine(linePen, Me.m_offsetLeft, 0, p_Control.Width - Me.m_offsetRight, 0)
                End Using
            End If
            g.Dispose()
            ' The previous background bitmap is disposed only after the new one is assigned, so
            ' the control never points at a disposed image.
            Dim oldImage As Image = p_Control.BackgroundImage
            p_Control.BackgroundImage = bmp
            If oldImage IsNot Nothing Then oldImage.Dispose()
            p_Control.ResumeLayout(False)
            p_Control.PerformLayout()
        Catch ex As Exception
            p_Control.ResumeLayout(False)
            p_Control.PerformLayout()
        End Try
        p_Control = Nothing
    End Sub

#Region "Events"

    ''' <summary>
    ''' Despite its name, this handles VisibleChanged on panSpacer and sets it back to visible each
    ''' time its visibility changes.
    ''' </summary>
    Private Sub panSpacer_ControlAdded(ByVal sender As Object, ByVal e As System.EventArgs) Handles panSpacer.VisibleChanged
        Me.panSpacer.Visible = True

    End Sub

    ''' <summary>
    ''' Looks up a control named "UserSubNav" on the parent form and calls Aktivate with the clicked
    ''' label's Link. Nothing happens without a parent form or without that control.
    ''' </summary>
    Public Sub LabelClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim item_sender As StatusMonitorLabelLanguage
        Dim item_sender1 As StatusMonitorLabel
        If Not Me.ParentForm Is Nothing Then
            If Not Me.ParentForm.Controls("UserSubNav") Is Nothing Then
                If TypeOf (sender) Is StatusMonitorLabelLanguage Then
                    item_sender = TryCast(sender, StatusMonitorLabelLanguage)
                    TryCast(Me.ParentForm.Controls("UserSubNav"), Galnelio.Controls.Navigation.UserSubNav).Aktivate(item_sender.Objekt.Message.Link, False)
                    item_sender = Nothing
                End If
                If TypeOf (sender) Is StatusMonitorLabel Then
                    item_sender1 = TryCast(sender, StatusMonitorLabel)
                    TryCast(Me.ParentForm.Controls("UserSubNav"), Galnelio.Controls.Navigation.UserSubNav).Aktivate(item_sender1.Objekt.Message.Link, False)
                    item_sender1 = Nothing
                End If
            End If
        End If
    End Sub

    Public Sub LabelMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' The cursor is set on the whole user control. The labels show the hand cursor because
        ' they take their parent's cursor unless they set their own.
        Me.Cursor = Cursors.Hand
    End Sub

    Public Sub LabelMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.Default
    End Sub

#End Region


End Class
End Namespace
