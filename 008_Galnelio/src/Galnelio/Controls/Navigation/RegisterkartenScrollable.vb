' Wraps a tab strip control named Tabs with two scroll buttons and a backing panel. Its selection,
' text and tab-list members pass straight through to Tabs, and its mouse-over and selection events
' are re-raised to the host. Tabs reports how many further tabs exist and which start index is
' shown, and those two events set the flags that decide whether each button reacts to clicks,
' shows a hand cursor and paints an arrow. Every change of flags, size or hover colour ends in
' CreateScrollerBilder, which picks one of two painters by design mode and swaps freshly drawn
' bitmaps into the buttons, disposing the previous ones.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Galnelio.Controls.Navigation
Public Class RegisterkartenScrollable

    ''' <summary>
    ''' Re-raised unchanged from Tabs, so the sender passed on is the one Tabs supplies, not Me.
    ''' </summary>
    Public Event RegisterkartenMouseOver(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs, ByVal p_GroupName As String)
    ''' <summary>
    ''' Carries the String reported by Tabs, passed through untouched.
    ''' </summary>
    Public Event SelectedIndexChangedRegister(ByVal p_Sender As Object, ByVal p_SelectedIndex As String)

    ''' <summary>
    ''' True while Tabs reports at least one further tab; gates ScrollOben clicks and the drawing of
    ''' its arrow.
    ''' </summary>
    Dim m_ScrollerObenSichtbar As Boolean
    ''' <summary>
    ''' True while the start index last reported by Tabs is not 0; gates ScrollUnten clicks and the
    ''' drawing of its arrow.
    ''' </summary>
    Dim m_ScrollerUntenSichtbar As Boolean
    ''' <summary>
    ''' Arrow outline colour used only by the older painter; fixed once in the constructor.
    ''' </summary>
    ReadOnly m_ColBorder As Color
    ''' <summary>
    ''' Arrow fill colours, read on every repaint; hover changes them only in the PVscout20Design
    ''' mode.
    ''' </summary>
    Dim m_ColPfeilOben, m_ColPfeilUnten As Color

    ''' <summary>
    ''' Delegates to Tabs; this control keeps no copy of the value.
    ''' </summary>
    Public Property SelectedID() As String
        Get
            Return Tabs.SelectedID
        End Get
        Set(ByVal Value As String)
            Tabs.SelectedID = Value
        End Set
    End Property

    Public Property TextKey() As String
        Get
            Return Tabs.TextKey
        End Get
        Set(ByVal Value As String)
            Tabs.TextKey = Value
        End Set
    End Property


    Public Property ParentPanel() As Control
        Get
            Return Tabs.ParentPanel
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            Tabs.ParentPanel = Value
        End Set
    End Property

    ''' <summary>
    ''' The buttons are not refreshed here; their state changes only when Tabs raises its count or
    ''' start-index events.
    ''' </summary>
    Public Sub AddRegisterkarte(ByVal p_Titel As String, ByVal p_ID As String)
        Tabs.addRegisterkarte(p_Titel, p_ID)
    End Sub

    Public Function GetTitelAllerRegisterkarte() As List(Of String)
        Return Tabs.getTitelAllerRegisterkarte()
    End Function

    Public Function GetID(ByVal p_Index As Integer) As String
        Return Tabs.getID(p_Index)
    End Function

    Public Sub UpdateNames(ByVal p_Lastname As String, ByVal p_Selectedname As String, ByVal p_Nextname As String)
        Tabs.UpdateNames(p_Lastname, p_Selectedname, p_Nextname)
    End Sub
    ''' <summary>
    ''' Moves the start index forward by one. Clicks are ignored while no further tabs are reported,
    ''' even though the button stays on screen.
    ''' </summary>
    Private Sub PicScrollOben_Click(ByVal p_Sender As System.Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollOben.Click
        If m_ScrollerObenSichtbar Then
            Tabs.StartIndex = Tabs.StartIndex + 1
        End If
    End Sub

    ''' <summary>
    ''' Moves the start index back by one. The flag is False exactly when the start index was last
    ''' reported as 0, so this button cannot step below 0 on its own.
    ''' </summary>
    Private Sub PicScrollUnten_Click(ByVal p_Sender As System.Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollUnten.Click
        If m_ScrollerUntenSichtbar Then
            Tabs.StartIndex = Tabs.StartIndex - 1
        End If
    End Sub

    Private Sub Tabs_AnzahlWeitererRegisterkartenChanged(ByVal p_Sender As Object, ByVal p_AnzahlWeitererRegisterkarten As Integer) Handles Tabs.AnzahlWeitererRegisterkartenChanged
        ' Example: Tabs reports 2 further tabs, so the flag becomes True and the hand cursor
        ' shows; a report of 0 turns both off. The repaint makes the arrow appear or vanish to
        ' match.
        m_ScrollerObenSichtbar = p_AnzahlWeitererRegisterkarten > 0
        If m_ScrollerObenSichtbar Then
            ScrollOben.Cursor = Cursors.Hand
        Else
            ScrollOben.Cursor = Cursors.Default
        End If
        CreateScrollerBilder()
    End Sub

    Private Sub Tabs_RegisterkartenMouseOver(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs, ByVal p_GroupName As String) Handles Tabs.RegisterkartenMouseOver

        RaiseEvent RegisterkartenMouseOver(p_Sender, p_EventArgs, p_GroupName)
    End Sub

    Private Sub Tabs_SelectedIndexChangedRegister(ByVal p_Sender As Object, ByVal p_SelectedIndex As String) Handles Tabs.SelectedIndexChangedRegister

        RaiseEvent SelectedIndexChangedRegister(p_Sender, p_SelectedIndex)
    End Sub

    Private Sub Tabs_StartIndexChanged(ByVal p_Sender As Object, ByVal p_StartIndex As Integer) Handles Tabs.StartIndexChanged
        ' Example: start index 3 activates this button, while 0 leaves it without an arrow and
        ' makes it ignore clicks.
        m_ScrollerUntenSichtbar = p_StartIndex <> 0
        If m_ScrollerUntenSichtbar Then
            ScrollUnten.Cursor = Cursors.Hand
        Else
            ScrollUnten.Cursor = Cursors.Default
        End If
        CreateScrollerBilder()
    End Sub

    ''' <summary>
    ''' The control and both buttons repaint on resize, because the bitmaps are created at the
    ''' buttons' exact current size.
    ''' </summary>
    Private Sub RegisterkartenScrollable_Resize(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs) Handles Me.Resize
        CreateScrollerBilder()
    End Sub

    Private Sub ScrollOben_MouseEnter(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollOben.MouseEnter
        ' Only the PVscout20Design mode highlights on hover; the older mode keeps its colour but
        ' still repaints.
        If (ModStyleVerwaltung.PVscout20Design()) Then
            m_ColPfeilOben = Style.Color.Wizard.getWizardPfeilAktiveBackcolor()
        End If
        CreateScrollerBilder()
    End Sub

    Private Sub ScrollOben_MouseLeave(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollOben.MouseLeave
        ' Leaving restores getWizardPfeilDefaultBackcolor, which need not match the
        ' RegKartenSubBackColor the constructor assigns in this mode.
        If (ModStyleVerwaltung.PVscout20Design()) Then
            m_ColPfeilOben = Style.Color.Wizard.getWizardPfeilDefaultBackcolor()
        End If
        CreateScrollerBilder()
    End Sub

    Private Sub ScrollOben_Resize(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollOben.Resize
        CreateScrollerBilder()
    End Sub

    Private Sub ScrollUnten_MouseEnter(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollUnten.MouseEnter
        If (ModStyleVerwaltung.PVscout20Design()) Then
            m_ColPfeilUnten = Style.Color.Wizard.getWizardPfeilAktiveBackcolor()
        End If
        CreateScrollerBilder()
    End Sub

    Private Sub ScrollUnten_MouseLeave(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollUnten.MouseLeave
        If (ModStyleVerwaltung.PVscout20Design()) Then
            m_ColPfeilUnten = Style.Color.Wizard.getWizardPfeilDefaultBackcolor()
        End If
        CreateScrollerBilder()
    End Sub

    Private Sub ScrollUnten_Resize(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs) Handles ScrollUnten.Resize
        CreateScrollerBilder()
    End Sub
    Public Sub New()

        ' Dieser Aufruf ist erforderlich für den Designer.
        InitializeComponent()
        ' einige Grafik-Initialisierungen
        AutoScaleMode = AutoScaleMode.None
        ' Both flags start False, so no arrow is drawn and clicks are ignored until Tabs reports
        ' its counts.
        m_ScrollerObenSichtbar = False
        m_ScrollerUntenSichtbar = False
        m_ColBorder = Style.Color.Wizard.getWizardBordercolor()

        ' Defaults for the older mode; the PVscout20Design branch below overwrites both.
        m_ColPfeilOben = Style.Color.Wizard.getWizardPfeilDefaultBackcolor()
        m_ColPfeilUnten = Style.Color.Wizard.getWizardPfeilDefaultBackcolor()

        setToolTip()

        If ModStyleVerwaltung.PVscout20Design() Then
            m_ColPfeilUnten = Style.Color.Allgemein.getRegKartenSubBackColor()
            m_ColPfeilOben = Style.Color.Allgemein.getRegKartenSubBackColor()

            ' Hintergrundbild des Scrollers aus dem Banner
            Dim imgBanner As Bitmap = CType(My.Resources.PVscoutNeuBannerMitteRechts, Bitmap)
            ' The banner resource is stretched onto a bitmap of the panel's current size.
            ' imgQuelle is only a second reference to imgBanner, and that bitmap is disposed once
            ' copied.
            Dim imgScroller As Bitmap = New Bitmap(PanScroller.Width, PanScroller.Height)
            Dim imgQuelle As Bitmap = imgBanner
            Dim grScroller As Graphics = Graphics.FromImage(imgScroller)
            grScroller.DrawImage(imgQuelle, 0, 0, PanScroller.Width, PanScroller.Height)
            grScroller.Dispose()
            imgBanner.Dispose()
            PanScroller.BackColor = Color.Transparent
            BackColor = Color.Transparent
            ' If the control already has a nonzero size, the CreateScrollerBilder call below runs
            ' the new painter, which replaces this image with its own fill and disposes it.
            PanScroller.BackgroundImage = imgScroller
        End If

        ' Initial paint; it returns early while the control has zero width or height.
        CreateScrollerBilder()

    End Sub

    Private Sub CreateScrollerBilder()

        ' The design mode is read on every call, so a mode switch takes effect at the next
        ' repaint.
        For i As Integer = 0 To 0 ' Immer nur ein Durchgang, deshalb kann "exitFor" verwendet werden.
            If ModStyleVerwaltung.PVscout20Design() Then
                CreateScrollerBilderNew()
            Else
                CreateScrollerBilderOld()
            End If
            Exit For
        Next

    End Sub
    ''' <summary>
    ''' Sets tooltip keys, not display text; repeated calls assign the same values.
    ''' </summary>
    Public Sub setToolTip()
        ScrollOben.ToolTipTextNummer = "RegKartenScrollVortext"
        ScrollUnten.ToolTipTextNummer = "RegKartenScrollZurücktext"


    End Sub

    Private Sub CreateScrollerBilderNew()

        ' A Bitmap cannot be created with zero width or height, so nothing is painted until the
        ' control has a size.
        If Me.Width = 0 Or Me.Height = 0 Then
            Return
        End If

        ScrollOben.BackColor = Color.Transparent
        ScrollUnten.BackColor = Color.Transparent
        PanScroller.BackColor = Color.FromArgb(219, 225, 240)
        PanScroller.Visible = True

        ' Hintergrund des Scrollers
        Dim imgScroller As Bitmap = New Bitmap(PanScroller.Width, PanScroller.Height)
        Dim grScroller As Graphics = Graphics.FromImage(imgScroller)
        Dim r As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
        ' Both gradient stops are the same colour, so the fill is uniform. Starting at y=1 with
        ' height minus 2 leaves the first and last pixel rows of the new bitmap unpainted.
        Dim lgb = New LinearGradientBrush(r, Color.FromArgb(219, 225, 240), Color.FromArgb(219, 225, 240), Drawing2D.LinearGradientMode.Vertical)
        grScroller.FillRectangle(lgb, 0, 1, PanScroller.Width, PanScroller.Height - 2)
        lgb.Dispose()
        grScroller.Dispose()
        ' The old image is disposed only after the new one is assigned, so the panel never holds a
        ' disposed bitmap.
        Dim imgScrollerAlt As Image = PanScroller.BackgroundImage
        PanScroller.BackgroundImage = imgScroller
        If imgScrollerAlt IsNot Nothing Then imgScrollerAlt.Dispose()
        Me.BackColor = Color.FromArgb(219, 225, 240)

        If Me.Width = 0 Or Me.Height = 0 Then
            Return
        End If

        ' ScrollOben
        If (ScrollOben.Width > 0 And ScrollOben.Height > 0) Then
            Dim imgOben As Bitmap = New Bitmap(ScrollOben.Width, ScrollOben.Height)
            Dim grOben As Graphics = Graphics.FromImage(imgOben)
            ' The button background is the fixed colour just assigned to Me.BackColor.
            grOben.Clear(Me.BackColor)

            ' Der Pfeil oben
            If m_ScrollerObenSichtbar Then
                ' Triangle with its vertical side at x=1 and its tip at the right edge. Example: a
                ' 12x20 button gives (1,18), (1,1) and (9,10).
                Dim pts(2) As PointF
                pts(0) = New PointF(1, imgOben.Height - 2)
                pts(1) = New PointF(1, 1)
                pts(2) = New PointF(imgOben.Width - 2 - 1, CSng(imgOben.Height / 2))
                Dim my_pts() As PointF = pts

                ' The outline uses the fill colour, so it only adds the pixels along the triangle
                ' edges.
                Using brPfeil As New SolidBrush(m_ColPfeilOben), penPfeil As New Pen(m_ColPfeilOben)
                    grOben.FillPolygon(brPfeil, my_pts)
                    grOben.DrawLine(penPfeil, my_pts(0), my_pts(1))
                    grOben.DrawLine(penPfeil, my_pts(1), my_pts(2))
                    grOben.DrawLine(penPfeil, my_pts(2), my_pts(0))
                End Using
            End If
            grOben.Dispose()

            Dim imgObenAlt As Image = ScrollOben.BackgroundImage
            ScrollOben.BackgroundImage = imgOben
            If imgObenAlt IsNot Nothing Then imgObenAlt.Dispose()
            ' These z-order changes run before the PanScroller.BringToFront at the end of this
            ' method.
            Me.BringToFront()
            ScrollOben.BringToFront()
        End If

        ' ScrollUnten
        If (ScrollUnten.Width > 0 And ScrollUnten.Height > 0) Then
            Dim imgUnten As Bitmap = New Bitmap(ScrollUnten.Width, ScrollUnten.Height)
            Dim grUnten As Graphics = Graphics.FromImage(imgUnten)
            grUnten.Clear(Me.BackColor)

            ' Der Pfeil unten
            If m_ScrollerUntenSichtbar Then
                ' Mirror of the other arrow, with the tip at x=1 and the vertical side on the
                ' right. Example: a 12x20 button gives (1,9), (9,0) and (9,17).
                Dim pts(2) As PointF
                pts(0) = New PointF(1, CSng(imgUnten.Height / 2 - 1))
                pts(1) = New PointF(imgUnten.Width - 2 - 1, 0)
                pts(2) = New PointF(imgUnten.Width - 2 - 1, imgUnten.Height - 2 - 1)
                Dim my_pts() As PointF = pts

                ' Re-assigns the same tooltip keys on every repaint while this arrow is shown.
                setToolTip()

                Using brPfeil As New SolidBrush(m_ColPfeilUnten), penPfeil As New Pen(m_ColPfeilUnten)
                    grUnten.FillPolygon(brPfeil, my_pts)
                    grUnten.DrawLine(penPfeil, my_pts(0), my_pts(1))
                    grUnten.DrawLine(penPfeil, my_pts(1), my_pts(2))
                    grUnten.DrawLine(penPfeil, my_pts(2), my_pts(0))
                End Using
            End If
            grUnten.Dispose()

            Dim imgUntenAlt As Image = ScrollUnten.BackgroundImage
            ScrollUnten.BackgroundImage = imgUnten
            If imgUntenAlt IsNot Nothing Then imgUntenAlt.Dispose()
        End If

        PanScroller.BringToFront()

    End Sub
    Private Sub CreateScrollerBilderOld()

        If Me.Width = 0 Or Me.Height = 0 Then
            Return
        End If

        ' ScrollOben
        If (ScrollOben.Width > 0 And ScrollOben.Height > 0) Then
            Dim imgOben As Bitmap = New Bitmap(ScrollOben.Width, ScrollOben.Height)
            Dim grOben As Graphics = Graphics.FromImage(imgOben)
            ' In this design the two buttons get different backgrounds: this one the tab strip's
            ' top colour, ScrollUnten the control's BackColor.
            grOben.Clear(Style.Color.Registerkarten.getRegisterkartenWithoutTextTopBackcolor())

            ' Der Pfeil oben
            If m_ScrollerObenSichtbar Then
                Dim pts(2) As PointF
                pts(0) = New PointF(1, imgOben.Height - 2)
                pts(1) = New PointF(1, 1)
                pts(2) = New PointF(imgOben.Width - 2 - 1, CSng(imgOben.Height / 2))
                Dim my_pts() As PointF = pts

                ' Here the outline uses m_ColBorder, so the triangle gets a border distinct from
                ' its fill, unlike in the new painter.
                Using brPfeil As New SolidBrush(m_ColPfeilOben), penPfeil As New Pen(m_ColBorder)
                    grOben.FillPolygon(brPfeil, my_pts)
                    grOben.DrawLine(penPfeil, my_pts(0), my_pts(1))
                    grOben.DrawLine(penPfeil, my_pts(1), my_pts(2))
                    grOben.DrawLine(penPfeil, my_pts(2), my_pts(0))
                End Using
            End If
            grOben.Dispose()

            Dim imgObenAlt As Image = ScrollOben.BackgroundImage
            ScrollOben.BackgroundImage = imgOben
            If imgObenAlt IsNot Nothing Then imgObenAlt.Dispose()
        End If

        ' ScrollUnten
        If (ScrollUnten.Width > 0 And ScrollUnten.Height > 0) Then
            Dim imgUnten As Bitmap = New Bitmap(ScrollUnten.Width, ScrollUnten.Height)
            Dim grUnten As Graphics = Graphics.FromImage(imgUnten)
            grUnten.Clear(Me.BackColor)

            ' Der Pfeil unten
            If m_ScrollerUntenSichtbar Then
                Dim pts(2) As PointF
                pts(0) = New PointF(1, CSng(imgUnten.Height / 2 - 1))
                pts(1) = New PointF(imgUnten.Width - 2 - 1, 0)
                pts(2) = New PointF(imgUnten.Width - 2 - 1, imgUnten.Height - 2 - 1)
                Dim my_pts() As PointF = pts

                Using brPfeil As New SolidBrush(m_ColPfeilUnten), penPfeil As New Pen(m_ColBorder)
                    grUnten.FillPolygon(brPfeil, my_pts)
                    grUnten.DrawLine(penPfeil, my_pts(0), my_pts(1))
                    grUnten.DrawLine(penPfeil, my_pts(1), my_pts(2))
                    grUnten.DrawLine(penPfeil, my_pts(2), my_pts(0))
                End Using
            End If

            ' Untere Randlinie
            Dim penRand As Pen = New Pen(Style.Color.Registerkarten.getRegisterkartenBottomBorderColor())
            ' With the default pen width of 1, y is Height-1, the last pixel row. For example,
            ' Height 20 draws at y=19 across the full width.
            grUnten.DrawLine(penRand, 0, ScrollUnten.Height - penRand.Width, ScrollUnten.Width, ScrollUnten.Height - penRand.Width)
            penRand.Dispose()
            grUnten.Dispose()

            Dim imgUntenAlt As Image = ScrollUnten.BackgroundImage
            ScrollUnten.BackgroundImage = imgUnten
            If imgUntenAlt IsNot Nothing Then imgUntenAlt.Dispose()
        End If

        ' Brings the panel to the front after both buttons are painted.
        PanScroller.BringToFront()

    End Sub
End Class
End Namespace
