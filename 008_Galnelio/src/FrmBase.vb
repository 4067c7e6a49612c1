' Provides a base dialog form that paints its own header strip (gradient, title text, optional
' arrow decoration), shows a status line and lays out a right-aligned button bar with Close plus
' optional OK and Apply (Uebernehmen) buttons. Size changes and the Title and BackGroundColor
' setters rebuild the header bitmap through initTopAndUpSpacer. Size changes and the
' ShowOkButton/ShowUebernehmenButton setters reposition the buttons through setButtonLocation.
' Button clicks become the form's own Closing, Ok and Uebernehmen events: Closing can cancel the
' close, and CloseByOK decides whether OK closes the dialog. PVscout20Design() switches to a plain
' rectangular header without the arrow.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Public Class FrmBase

#Region "Delegate"
    ''' <summary>
    ''' Shadows Form.Closing and is raised only from the Close button click, so closing the form any
    ''' other way does not raise it.
    ''' </summary>
    Public Shadows Event Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    Public Event Ok(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Uebernehmen(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region "Membervariable"
    ''' <summary>
    ''' Bottom margin for a Sizable border in setButtonLocation, used in place of m_offset.
    ''' </summary>
    Private m_offsetSizeAble As Integer = 27
    Private m_SizeX As Integer = 300
    Private m_SizeY As Integer = 450
    ''' <summary>
    ''' Right margin of the rightmost button in setButtonLocation.
    ''' </summary>
    Private m_offset As Integer = 10
    ''' <summary>
    ''' Added to the fixed 7 px in setButtonLocation, so neighbouring buttons end up 6 px apart.
    ''' </summary>
    Private m_offsetHorButtons As Integer = -1
    ''' <summary>
    ''' Height and width of the cut-off top-right corner of the header polygon; in the non-PVscout20
    ''' design they also anchor the arrow decoration.
    ''' </summary>
    Private m_offsetEckeObererRand As Integer = 15
    Private m_offsetEckeRechterRand As Integer = 15
    Private offsetWidth As Integer = 12
    Private offsetHeight As Integer = 12
    Private m_closeOnClickEnabled As Boolean = True
    Private m_Title As String
    Private m_ShowOkButton As Boolean
    Private m_ShowUebernehmenButton As Boolean
    ''' <summary>
    ''' Read by buFrmBaseOk_Click: True closes the dialog with DialogResult.OK after the Ok event.
    ''' </summary>
    Private m_closeByOK As Boolean = True
#End Region

#Region "Construktor"
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.DoubleBuffered = True

        If PVscout20Design() Then
            Me.BackGroundColor = Style.Color.Allgemein.getDefaultBackColor
            MyBase.BackColor = Style.Color.Allgemein.getDefaultBackColor
            ' Zero corner offsets make pointsUp(1) and pointsUp(2) meet at the top-right corner,
            ' so later header repaints draw a plain rectangle.
            m_offsetEckeObererRand = 0
            m_offsetEckeRechterRand = 0
        End If

    End Sub

    ''' <summary>
    ''' A dialog of p_parent with p_title in its header: the parent owns it and it opens centred
    ''' on the parent.
    ''' </summary>
    Sub New(ByVal p_parent As Form, ByVal p_title As String)
        ' Chains to the parameterless constructor first, so InitializeComponent has created
        ' pHeader before the Title setter repaints it.
        Me.New()
        Me.Owner = p_parent
        ' Goes through MyBase because this class shadows StartPosition with a property whose
        ' setter discards the value.
        MyBase.StartPosition = FormStartPosition.CenterParent
        Me.Title = p_title
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The getter always reports CenterParent and the setter ignores its value, so the real
    ''' position is only set through MyBase.
    ''' </summary>
    <Obsolete("Bitte nicht mehr verwender")>
    Public Shadows Property StartPosition As System.Windows.Forms.FormStartPosition
        Get
            StartPosition = FormStartPosition.CenterParent
        End Get
        Set(value As System.Windows.Forms.FormStartPosition)

        End Set
    End Property

    Protected Sub setMyBaseText(ByVal p_title As String)
        With Me
            ' Sets the painted header title; Form.Text is not changed.
            Me.Title = p_title
        End With
    End Sub

    Protected Sub setMyBaseTextCaption(ByVal p_str As String)
        With Me
            ' Attaches the string as a tooltip on the header panel rather than drawing it.
            ModPVscout.SetToolTip(Me.pHeader, p_str)
        End With
    End Sub

    Public Property BackGroundColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            ' The header bitmap is filled with this colour before the gradient polygon is drawn,
            ' so it must be rebuilt to show through the cut corner.
            MyBase.BackColor = value
            initTopAndUpSpacer()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    <System.ComponentModel.Description("Titel im Orangen Bereich")> _
    <Browsable(True), System.ComponentModel.Category("Galnelio")> _
    Public Property Title As String
        Get
            Return Me.m_Title
        End Get
        Set(value As String)
            m_Title = value
            ' Rebuilding the header bitmap is the only way a new title appears, because the text
            ' is drawn into the image.
            initTopAndUpSpacer()
        End Set
    End Property

    ''' <summary>
    ''' Read-only shadow, so callers set the visible caption through Title rather than Text.
    ''' </summary>
    Public Shadows ReadOnly Property Text As String
        Get
            Return MyBase.Text
        End Get

    End Property

    Public Shadows ReadOnly Property Backcolor() As Object
        Get
            Return MyBase.BackColor
        End Get
    End Property


    <Browsable(True), System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    <System.ComponentModel.Description("Soll ein OK Button Gezeichnet werden")> _
    Public Property ShowOkButton As Boolean
        Get
            Return Me.m_ShowOkButton
        End Get
        Set(value As Boolean)
            Me.m_ShowOkButton = value
            ' Repositions or hides all buttons, because the OK button sits left of Close and the
            ' order depends on whether Apply is shown.
            setButtonLocation()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    <System.ComponentModel.Description("Soll ein Uebernehmen Button Gezeichnet werden")> _
    <Browsable(True), System.ComponentModel.Category("Galnelio")> _
    Public Property ShowUebernehmenButton As Boolean
        Get
            Return Me.m_ShowUebernehmenButton
        End Get
        Set(value As Boolean)
            Me.m_ShowUebernehmenButton = value
            setButtonLocation()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Boolean), "True")> _
    <Browsable(True), System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Soll nach dem drücken der OK Taset das Fenster geschlossen werden?")> _
    Public Property CloseByOK As Boolean
        Get
            Return Me.m_closeByOK
        End Get
        Set(value As Boolean)
            Me.m_closeByOK = value
        End Set
    End Property

    Sub setStatus(ByVal p_str As String)
        Me.labStatus.Text = p_str
    End Sub

    Sub resetStatus()
        Me.labStatus.Text = String.Empty
    End Sub

    ''' <summary>Zeigt einen Hinweis (z. B. eine Fehlermeldung der Eingabe) in der Statuszeile des Dialogs.</summary>
    Public Sub DisplayHelp(ByVal p_Text As String)
        Me.setStatus(p_Text)
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Renders the header into a fresh bitmap and swaps it in as pHeader.BackgroundImage. The order
    ''' is: size the panel to the form, fill the cut-corner polygon with the gradient, outline it,
    ''' draw the title, then draw the arrow when not in the PVscout20 design.
    ''' </summary>
    Private Sub initTopAndUpSpacer()
        Dim orange As Color
        Dim orange2 As Color
        Dim orange3 As Color
        Dim mode As LinearGradientMode
        Dim w As Color
        Dim b As Color

        Dim bm As Bitmap
        Dim g As Graphics
        Dim LGBrush As Object
        Dim rect As Rectangle
        Dim sf As StringFormat
        Dim pointsUp As PointF()
        Dim pointsTop As PointF()
        Dim pointsFill As PointF()

        Dim navBack As Color = Style.Color.Nav.getNavBackColor
        orange = Style.Color.Nav.getNavHeaderBackColorRight
        orange2 = Style.Color.Nav.getNavHeaderBackColorLeft
        orange3 = Style.Color.Nav.getNavHeaderBorderColor
        If PVscout20Design() Then
            mode = Style.Align.Nav.getNavHeaderLinearGradientMode
        Else
            mode = Style.Align.Nav.getNavLinearGradientMode
        End If
        w = Style.Color.Allgemein.getMELVATOPfeilBorder
        b = Style.Color.Allgemein.getMELVATOPfeilBackColor

        ' Bitmap cannot be created with a zero width or height, so a collapsed header is left
        ' unchanged.
        If Me.pHeader.Height = 0 Or Me.pHeader.Width = 0 Then Exit Sub

        ' The header width follows the form width, less 16 px for a Sizable border or 6 px
        ' otherwise; a 300 px wide sizable form gives 284.
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Then
            Me.pHeader.Width = Me.Width - 16
        Else
            Me.pHeader.Width = Me.Width - 6
        End If

        Me.SuspendLayout()
        Me.pHeader.BackColor = MyBase.BackColor

        bm = New System.Drawing.Bitmap(Me.pHeader.Width, Me.pHeader.Height)
        g = Graphics.FromImage(bm)
        g.Clear(Me.pHeader.BackColor)

        rect = New Rectangle(0, 0, Me.pHeader.Width, Me.pHeader.Height)

        ' Five points trace the header with its top-right corner cut diagonally. With width 284,
        ' height 40 and offsets 15 they are (0,0), (268,0), (283,15), (283,39), (0,39).
        pointsUp = New PointF(4) {}
        pointsUp(0) = New System.Drawing.PointF(0, 0)
        pointsUp(1) = New System.Drawing.PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand - 1, 0)
        pointsUp(2) = New System.Drawing.PointF(Me.pHeader.Width - 1, Me.m_offsetEckeObererRand)
        pointsUp(3) = New System.Drawing.PointF(Me.pHeader.Width - 1, Me.pHeader.Height - 1)
        pointsUp(4) = New System.Drawing.PointF(0, Me.pHeader.Height - 1)

        ' The gradient spans the whole header rectangle, so the colours reach the edges whatever
        ' polygon is filled.
        LGBrush = New LinearGradientBrush(rect, orange, orange2, mode)
        g.FillPolygon(CType(LGBrush, Brush), pointsUp)
        CType(LGBrush, Brush).Dispose()
        Using borderPen As New Pen(orange3, 1)
            g.DrawPolygon(borderPen, pointsUp)
        End Using

        sf = New StringFormat
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        Using titleBrush As New SolidBrush(Style.Color.Allgemein.getHeaderTitelForecolor)
            ' Title text is vertically centred and starts 5 px from the left edge.
            g.DrawString(Me.Title, Style.Font.Allgemein.getHeaderTitelFont, titleBrush, New Rectangle(5, 0, Me.pHeader.Width, Me.pHeader.Height), sf)
        End Using
        sf.Dispose()

        If Not PVscout20Design() Then
            ' Ten arrow points are offsets from the anchor (Width - corner width, Height - corner
            ' height). For 284 x 40 the anchor is (269,25), and points 6 and 7 both land at
            ' (277,36).
            pointsTop = New PointF(9) {}
            pointsTop(0) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand, Me.pHeader.Height - Me.m_offsetEckeObererRand)
            pointsTop(1) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand - 3, Me.pHeader.Height - Me.m_offsetEckeObererRand + 3)
            pointsTop(2) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand + 6, Me.pHeader.Height - Me.m_offsetEckeObererRand + 6)
            pointsTop(3) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand - 3 + 6, Me.pHeader.Height - Me.m_offsetEckeObererRand + 3 + 6)
            pointsTop(4) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand + 6 + 2, Me.pHeader.Height - Me.m_offsetEckeObererRand + 6 - 2)
            pointsTop(5) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand - 3 + 6 - 2, Me.pHeader.Height - Me.m_offsetEckeObererRand + 3 + 6 + 2)
            pointsTop(6) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand + 6 + 2, Me.pHeader.Height - Me.m_offsetEckeObererRand + 6 - 2 + 7)
            pointsTop(7) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand - 3 + 6 - 2 + 7, Me.pHeader.Height - Me.m_offsetEckeObererRand + 3 + 6 + 2)
            pointsTop(8) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand + 6 + 2 - 2, Me.pHeader.Height - Me.m_offsetEckeObererRand + 6 - 2 - 2)
            pointsTop(9) = New PointF(Me.pHeader.Width - Me.m_offsetEckeRechterRand - 3 + 6 - 2 - 2, Me.pHeader.Height - Me.m_offsetEckeObererRand + 3 + 6 + 2 - 2)

            ' Walks the arrow outline in order and closes it back at pointsTop(0), so FillPolygon
            ' gets one closed shape.
            pointsFill = New PointF(10) {}
            pointsFill(0) = pointsTop(0)
            pointsFill(1) = pointsTop(1)
            pointsFill(2) = pointsTop(3)
            pointsFill(3) = pointsTop(9)
            pointsFill(4) = pointsTop(5)
            pointsFill(5) = pointsTop(6)
            pointsFill(6) = pointsTop(7)
            pointsFill(7) = pointsTop(4)
            pointsFill(8) = pointsTop(8)
            pointsFill(9) = pointsTop(2)
            pointsFill(10) = pointsTop(0)

            Using arrowBrush As New SolidBrush(b)
                g.FillPolygon(arrowBrush, pointsFill, FillMode.Alternate)
            End Using

            ' The border is drawn as separate segments along the arrow's edges, not as one polygon
            ' outline.
            Using arrowPen As New Pen(w, 1)
                g.DrawLine(arrowPen, pointsTop(0), pointsTop(1))
                g.DrawLine(arrowPen, pointsTop(0), pointsTop(2))
                g.DrawLine(arrowPen, pointsTop(1), pointsTop(3))
                g.DrawLine(arrowPen, pointsTop(4), pointsTop(6))
                g.DrawLine(arrowPen, pointsTop(5), pointsTop(7))
                g.DrawLine(arrowPen, pointsTop(4), pointsTop(8))
                g.DrawLine(arrowPen, pointsTop(5), pointsTop(9))
                g.DrawLine(arrowPen, pointsTop(8), pointsTop(2))
                g.DrawLine(arrowPen, pointsTop(9), pointsTop(3))
            End Using
        End If
        g.Dispose()

        ' The new bitmap is assigned before the old one is disposed, so the panel never shows a
        ' disposed image and the previous bitmap does not leak.
        Dim oldImage As Image = Me.pHeader.BackgroundImage
        Me.pHeader.BackgroundImage = bm
        If oldImage IsNot Nothing Then oldImage.Dispose()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

#Region "public Methoden"

    ''' <summary>Der Text zur Textnummer, wie ModLanguage.getLanguageStringStatic.</summary>
    Public Function getLanguageString(ByVal p_Nummer As Integer) As String
        Return ModLanguage.getLanguageStringStatic(p_Nummer)
    End Function

    ''' <summary>
    ''' Returns the Close button height plus twice the gap left below it, where the gap is form
    ''' height minus header height minus the button's Y and height. Height 450, header 40, Y 370 and
    ''' button height 25 give a gap of 15 and a result of 55.
    ''' </summary>
    Public Function getButtonBarHeight_px() As Integer
        Dim pHight As Integer = buFrmBaseClose.Height
        Dim pBorderY As Integer = Me.Height - Me.pHeader.Height
        Dim pButtonOffsetY As Integer = buFrmBaseClose.Location().Y
        Dim pButtonHight As Integer = buFrmBaseClose.Height
        Dim h As Integer = pHight + 2 * (pBorderY - pButtonOffsetY - pButtonHight)
        Return h
    End Function
    ''' <summary>
    ''' Places the buttons right to left: Apply (when shown) at the right margin, Close left of
    ''' Apply or at the margin, and OK left of Close. Each position depends on the previous one, so
    ''' the order must be kept.
    ''' </summary>
    Protected Sub setButtonLocation()
        With Me
            If .ShowUebernehmenButton Then
                If .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Then
                    ' Y is client height plus header client height minus the bottom margin, the
                    ' button height and 20 (Sizable) or 30; for a 420 px client, a 40 px header
                    ' and a 25 px button without a sizable border this gives 420+40-10-25-30 =
                    ' 395.
                    .buFrmBaseApply.Location = New Point(.ClientSize.Width - m_offset - .buFrmBaseApply.Width, .ClientSize.Height + .pHeader.ClientSize.Height - m_offsetSizeAble - .buFrmBaseClose.Height - 20)
                Else
                    .buFrmBaseApply.Location = New Point(.ClientSize.Width - m_offset - .buFrmBaseApply.Width, .ClientSize.Height + .pHeader.ClientSize.Height - m_offset - .buFrmBaseApply.Height - 30)
                End If
                .buFrmBaseApply.Visible = True
                .buFrmBaseApply.DoPaint(False)
                ' X is Apply's X minus Close's width minus 6; with Apply at 200 and Close 80 wide,
                ' Close lands at 114.
                .buFrmBaseClose.Location = New Point(.buFrmBaseApply.Location.X - .buFrmBaseClose.Width - m_offsetHorButtons - 7, .buFrmBaseApply.Location.Y)
                ' The Close button's TextKey is cleared when Apply is shown and set to "Close"
                ' otherwise.
                .buFrmBaseClose.TextKey = ""
                .buFrmBaseClose.Visible = True
                .buFrmBaseClose.DoPaint(False)
                If .ShowOkButton Then
                    .buFrmBaseOk.Location = New Point(.buFrmBaseClose.Location.X - .buFrmBaseOk.Width - m_offsetHorButtons - 7, .buFrmBaseClose.Location.Y)
                    .buFrmBaseOk.Visible = True
                    .buFrmBaseOk.DoPaint(False)
                Else
                    .buFrmBaseOk.Visible = False
                End If
            Else
                .buFrmBaseApply.Visible = False
                If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Then
                    .buFrmBaseClose.Location = New Point(.ClientSize.Width - m_offset - .buFrmBaseClose.Width, .ClientSize.Height + .pHeader.ClientSize.Height - m_offsetSizeAble - .buFrmBaseClose.Height - 20)
                Else
                    .buFrmBaseClose.Location = New Point(.ClientSize.Width - m_offset - .buFrmBaseClose.Width, .ClientSize.Height + .pHeader.ClientSize.Height - m_offset - .buFrmBaseClose.Height - 30)
                End If
                If Me.ShowOkButton Then
                    Me.buFrmBaseOk.Visible = True
                    .buFrmBaseOk.Location = New Point(.buFrmBaseClose.Location.X - .buFrmBaseOk.Width - m_offsetHorButtons - 7, .buFrmBaseClose.Location.Y)
                    .buFrmBaseOk.DoPaint(False)
                Else
                    .buFrmBaseOk.Visible = False
                End If
                .buFrmBaseClose.TextKey = "Close"
                .buFrmBaseClose.DoPaint(False)
            End If
        End With
    End Sub

    Private Sub focusErstesControl(ByVal sender As Object,
                                   ByVal e As EventArgs)
        Dim ctrl As Control
        ' Returns at once when one of the form's direct child controls already has focus, so an
        ' existing focus is kept.
        For Each ctrl In Me.Controls
            If ctrl.Focused Then
                Exit Sub
            End If
        Next

        Dim tabStopCtrl As Control = Nothing

        Dim maxTabIndex As Integer = 1

        Dim tmp As Object = False

        For Each ctrl In Me.Controls
            If ctrl.TabStop And maxTabIndex < ctrl.TabIndex Then
                ctrl.Focus()
            End If
        Next

        If tmp = False Then
            If Me.buFrmBaseOk.Visible Then
                Me.buFrmBaseOk.Focus()
            Else
                Me.buFrmBaseClose.Focus()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Resize, ClientSizeChanged and SizeChanged all run the same three steps, because the header
    ''' width and the button positions are both derived from the current size.
    ''' </summary>
    Private Sub FrmBase_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.Refresh()
        setButtonLocation()
        initTopAndUpSpacer()
    End Sub

    Private Sub FrmBase_ClientResize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ClientSizeChanged
        Me.Refresh()
        setButtonLocation()
        initTopAndUpSpacer()
    End Sub

    Private Sub FrmBase_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        Me.Refresh()
        setButtonLocation()
        initTopAndUpSpacer()
    End Sub

    Private Sub frmBase_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Each newly added control goes to the top of the z-order, above the controls already on
        ' the form.
        e.Control.BringToFront()
    End Sub

    Private Sub buFrmBaseClose_Click(sender As System.Object, e As System.EventArgs) Handles buFrmBaseClose.Click
        ' Cancel is set before the event, so a dialog closed by this button reports Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Dim closingArgs As New System.ComponentModel.CancelEventArgs
        RaiseEvent Closing(sender, closingArgs)
        If closingArgs.Cancel Then
            ' Resetting to None is needed because, for a modal dialog, a DialogResult left set
            ' after the click would still close it.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub buFrmBaseOk_Click(sender As System.Object, e As System.EventArgs) Handles buFrmBaseOk.Click
        ' Handlers run before the close decision, so they see the dialog still open; with
        ' CloseByOK False the form stays open and DialogResult is unchanged.
        RaiseEvent Ok(sender, e)
        If Me.m_closeByOK Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub buFrmBaseApply_Click(sender As System.Object, e As System.EventArgs) Handles buFrmBaseApply.Click
        ' Apply only raises the event; the dialog stays open.
        RaiseEvent Uebernehmen(sender, e)
    End Sub

    Private Sub labStatus_TextChanged(sender As Object, e As System.EventArgs) Handles labStatus.TextChanged
    End Sub
#End Region

#Region "Anzeige"
    ''' <summary>
    ''' True, wenn das Fenster geschlossen und freigegeben ist und neu angelegt werden muss.
    ''' </summary>
    Public ReadOnly Property IsNothingOrDisposed As Boolean
        Get
            ' Reports only IsDisposed, so it has to be read on an existing instance.
            Return Me.IsDisposed
        End Get
    End Property

    ''' <summary>
    ''' Holt das offene Fenster nach vorn.
    ''' </summary>
    Public Sub ShowOnTop()
        ' Show makes a hidden form visible, BringToFront raises it in the z-order and Activate
        ' gives it input focus.
        Me.Show()
        Me.BringToFront()
        Me.Activate()
    End Sub
#End Region

End Class
