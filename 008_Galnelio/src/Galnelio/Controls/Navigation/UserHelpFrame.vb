' Draws a framed panel with a gradient header banner, a cut-off top-right corner and a small
' arrow, and counts certain child controls placed on it. zeichneHeaderAndBorder draws all of this
' onto a new bitmap sized to the control and installs it as the background image. The Resize
' handler reruns it so the picture follows the size. A UserFrameEinstellung object, when set,
' supplies the header height, the corner offsets, the switches for each drawn part and the title
' key used by initHeaderLabel. Set frameEinstellung before calling initHeaderLabel, and call
' initHeaderLabel before using Titel.
Imports System.Windows.Forms


Imports System.Drawing
Imports Galnelio.Controls.Quicktip
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio
Imports FirmenEinstellungen


Namespace Galnelio.Controls.Navigation
Public Class UserHelpFrame
    Inherits PanelWithPictureBox

    Private m_paddingLeft As Integer
    Private m_paddingTop As Integer
    Private m_headerHeight As Integer
    ''' <summary>
    ''' Corner offsets: the banner's top edge stops this far left of the right edge
    ''' (m_offsetEckeRechterRand), and the right edge starts this far down (m_offsetEckeObererRand).
    ''' Together they cut a diagonal across the top-right corner. They also place the arrow.
    ''' </summary>
    Private m_offsetEckeObererRand As Integer
    Private m_offsetEckeRechterRand As Integer


    Private labTitel As LabelLanguage

    ''' <summary>
    ''' Creates the title label and adds it to Controls. Each call adds another label and replaces
    ''' the labTitel reference, so it is meant to run once. It reads frameEinstellung at call time,
    ''' so settings assigned later do not change the title key or casing.
    ''' </summary>
    Public Sub initHeaderLabel()
        Me.labTitel = New LabelLanguage

        labTitel.AutoSize = True

        labTitel.Location = New System.Drawing.Point(5, 5)
        labTitel.setMyBaseForecolor(Style.Color.Allgemein.getHeaderTitelForecolor())
        labTitel.BackColor = Color.Transparent

        labTitel.setMyBaseFont(Style.Font.Allgemein.getHeaderTitelFont())
        labTitel.Size = New System.Drawing.Size(10, 30)

        labTitel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

        ' Falls back to the default key when no settings are set or their textKey is empty.
        If Not (Me.m_FrameEinstellungen Is Nothing) AndAlso Not Me.m_FrameEinstellungen.textKey.Equals(String.Empty) Then
            labTitel.TextKey = Me.m_FrameEinstellungen.textKey
        Else
            labTitel.TextKey = Style.Text.Allgemein.getTELEMETRIE
        End If

        If Me.m_FrameEinstellungen IsNot Nothing Then
            If Me.m_FrameEinstellungen.TitelToUpper Then
                ' Uppercasing is applied once, to the text the key yields at this moment; only
                ' this method does it.
                labTitel.Text = CType(labTitel.Text, String).ToUpper
            End If
        End If

        Me.Controls.Add(labTitel)
    End Sub

    ''' <summary>
    ''' Every resize rebuilds the background bitmap at the new size, then Refresh repaints it at
    ''' once.
    ''' </summary>
    Private Sub UserMainFrame_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.zeichneHeaderAndBorder()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' AktiveName, Elements and SelectedElement are stored only for callers; drawing and counting
    ''' here do not depend on them.
    ''' </summary>
    Private m_aktiveName As String
    Public Property AktiveName() As String
        Get
            Return m_aktiveName
        End Get
        Set(value As String)
            m_aktiveName = value
        End Set
        End Property

    Private m_elements As Hashtable
    Public Property Elements() As Hashtable
        Get
            Return m_elements
        End Get
        Set(value As Hashtable)
            m_elements = value
        End Set
        End Property

    Private m_SelectedElement As Object
    Public Property SelectedElement() As Object
        Get
            Return m_SelectedElement
        End Get
        Set(value As Object)
            m_SelectedElement = value
        End Set
        End Property

    ''' <summary>
    ''' Reads and writes labTitel directly, so initHeaderLabel must have run first or labTitel is
    ''' Nothing.
    ''' </summary>
    Public Property Titel() As String
        Get
            Return labTitel.TextKey
        End Get
        Set(value As String)
            labTitel.TextKey = value
        End Set
        End Property

    ''' <summary>
    ''' Assigning settings does not redraw; they take effect on the next zeichneHeaderAndBorder
    ''' call, for example from a resize.
    ''' </summary>
    Private m_FrameEinstellungen As UserFrameEinstellung
    Public Property frameEinstellung() As UserFrameEinstellung
        Get
            Return m_FrameEinstellungen
        End Get
        Set(value As UserFrameEinstellung)
            m_FrameEinstellungen = value
        End Set
        End Property

    Public Sub zeichneHeaderAndBorder()

        ' A Bitmap with a zero width or height cannot be created, so drawing is skipped until the
        ' control has a size.
        If Me.Height = 0 Or Me.Width = 0 Then Return

        ' The back color is set before gr.Clear below, which fills the bitmap with it.
        Me.setMyBaseBackColor(Style.Color.Allgemein.getInhaltBackcolor())

        Dim c As Color
        c = Style.Color.Allgemein.getInhaltBorderColor()

        Dim linearLocation As Drawing2D.LinearGradientMode = Style.Align.Nav.getNavHeaderLinearGradientMode()

        Dim c1 As Color
        Dim c2 As Color
        ' In this design mode the left and right header colors are swapped, so the gradient runs
        ' the other way.
        If ModStyleVerwaltung.PVscout20Design() Then
            c2 = Style.Color.Nav.getNavHeaderBackColorLeft()
            c1 = Style.Color.Nav.getNavHeaderBackColorRight()
        Else
            c1 = Style.Color.Allgemein.getInhaltHeadColorLeft()
            c2 = Style.Color.Allgemein.getInhaltHeadColorRight()
        End If

        Dim pfeilRand As Color = Style.Color.Allgemein.getMELVATOPfeilBorder()
        Dim pfeilFuellung As Color = Style.Color.Allgemein.getMELVATOPfeilBackColor()

        Dim gr As Graphics
        gr = CreateGraphics()

        ' Without settings these fields keep their last values, which are 0 if settings were never
        ' given. With a header height of 0 no banner is drawn (its gradient rectangle would be empty).
        If Me.m_FrameEinstellungen IsNot Nothing Then
            Me.m_paddingLeft = Me.m_FrameEinstellungen.paddingLeft
            Me.m_paddingTop = Me.m_FrameEinstellungen.paddingTop
            Me.m_headerHeight = Me.m_FrameEinstellungen.hoehe
            Me.m_offsetEckeObererRand = Me.m_FrameEinstellungen.offsetEckeObererRand
            Me.m_offsetEckeRechterRand = Me.m_FrameEinstellungen.offsetEckeRechterRand
        End If

        ' Layout is suspended while the background is rebuilt; ResumeLayout(False) followed by
        ' PerformLayout then runs one layout pass.
        Me.SuspendLayout()

        'Es wird zuerst auf ein Bitmap gezeichnet, das dann als Hintergrund dient
        Dim bild As New Bitmap(Me.Width, Me.Height)  'erzeuge Bitmap
        gr = System.Drawing.Graphics.FromImage(bild)

        gr.Clear(Me.BackColor)

        If Me.m_FrameEinstellungen Is Nothing OrElse Me.m_FrameEinstellungen.isZeichneUnteresRechteck Then
            ' Width - 1 and Height - header - 1 keep the 1-pixel outline inside the bitmap, since
            ' a rectangle outline covers width + 1 pixels.
            gr.DrawRectangle(New Pen(c, 1), New Rectangle(0, Me.m_headerHeight, Me.Width - 1, Me.Height - Me.m_headerHeight - 1))
        End If

        Dim p() As PointF
        Dim rahmen() As PointF
        Dim p2() As PointF
        Dim p2b() As PointF
        Dim rect2 As Rectangle
        Dim linearGradBr As Object

        If (Me.m_FrameEinstellungen Is Nothing OrElse Me.m_FrameEinstellungen.fuelleBanner) AndAlso Me.m_headerHeight > 0 Then
            ' Five-point banner outline with the top-right corner cut. With Width 200, both
            ' offsets 10 and header 30: (0,0), (190,0), (200,10), (200,30), (0,30).
            p = New PointF(4) {}

            p(0) = New PointF(0, 0)
            p(1) = New PointF(Me.Width - Me.m_offsetEckeRechterRand, 0)
            p(2) = New PointF(Me.Width, Me.m_offsetEckeObererRand)
            p(3) = New PointF(Me.Width, Me.m_headerHeight)
            p(4) = New PointF(0, Me.m_headerHeight)

            rahmen = p

            rect2 = New Rectangle(0, 0, Me.Width, Me.m_headerHeight)

            'Zeichnung des gefüllten Bereich
            gr.FillRectangle(New SolidBrush(Style.Color.Allgemein.getBackcolor()), rect2)

            linearGradBr = New Drawing2D.LinearGradientBrush(rect2, c1, c2, linearLocation)

            'Hier wird das Gradientenrechteck gezeichnet
            gr.FillPolygon(linearGradBr, rahmen)
        End If

        ' Without settings, the left edge, the top edge, the corner diagonal and the right edge of
        ' the header are all drawn. With settings, the top and side lines are switched separately.
        ' The line under the banner appears only when the top line is also shown.
        If Me.m_FrameEinstellungen Is Nothing Then
            gr.DrawLine(New Pen(c, 1), 0, Me.m_headerHeight, 0, 0)
            gr.DrawLine(New Pen(c, 1), 0, 0, Me.Width - Me.m_offsetEckeRechterRand - 1, 0)
            gr.DrawLine(New Pen(c, 1), Me.Width - Me.m_offsetEckeRechterRand - 1, 0, Me.Width - 1, Me.m_offsetEckeRechterRand)
            gr.DrawLine(New Pen(c, 1), Me.Width - 1, Me.m_offsetEckeRechterRand, Me.Width - 1, Me.m_headerHeight)
        Else
            If Me.m_FrameEinstellungen.isZeigeOben Then
                gr.DrawLine(New Pen(c, 1), 0, 0, Me.Width - Me.m_offsetEckeRechterRand - 1, 0)

                If Me.m_FrameEinstellungen.isZeigeLinieUnterBanner Then
                    gr.DrawLine(New Pen(Me.m_FrameEinstellungen.linienFarbeUnten, 1), 0, Me.m_headerHeight, Me.Width - Me.m_offsetEckeRechterRand, Me.m_headerHeight)
                End If
            End If

            If Me.m_FrameEinstellungen.isZeigeRechtsLinks Then
                gr.DrawLine(New Pen(c, 1), 0, Me.m_headerHeight, 0, 0)
                gr.DrawLine(New Pen(c, 1), Me.Width - Me.m_offsetEckeRechterRand - 1, 0, Me.Width - 1, Me.m_offsetEckeRechterRand)
                gr.DrawLine(New Pen(c, 1), Me.Width - 1, Me.m_offsetEckeRechterRand, Me.Width - 1, Me.m_headerHeight)
            End If
        End If


        '=============================== Den Pfeil zeichnen =================================================================================
        If Me.m_FrameEinstellungen Is Nothing OrElse Me.m_FrameEinstellungen.isZeigePfeil Then

            ' Arrow points relative to the origin (Width - right offset, header - top offset), as
            ' (dx,dy): p0 (0,0), p1 (-3,3), p2 (6,6), p3 (3,9), p4 (8,4), p5 (1,11), p6 and p7
            ' both (8,11) as the tip, p8 (6,2), p9 (-1,9). With Width 200, offsets 10 and header
            ' 30, the origin is (190,20) and the tip is (198,31).
            p = New PointF(9) {}

            p(0) = New PointF(Me.Width - Me.m_offsetEckeRechterRand, Me.m_headerHeight - Me.m_offsetEckeObererRand)
            p(1) = New PointF(Me.Width - Me.m_offsetEckeRechterRand - 3, Me.m_headerHeight - Me.m_offsetEckeObererRand + 3)
            p(2) = New PointF(Me.Width - Me.m_offsetEckeRechterRand + 6, Me.m_headerHeight - Me.m_offsetEckeObererRand + 6)
            p(3) = New PointF(Me.Width - Me.m_offsetEckeRechterRand - 3 + 6, Me.m_headerHeight - Me.m_offsetEckeObererRand + 3 + 6)
            p(4) = New PointF(Me.Width - Me.m_offsetEckeRechterRand + 6 + 2, Me.m_headerHeight - Me.m_offsetEckeObererRand + 6 - 2)
            p(5) = New PointF(Me.Width - Me.m_offsetEckeRechterRand - 3 + 6 - 2, Me.m_headerHeight - Me.m_offsetEckeObererRand + 3 + 6 + 2)
            p(6) = New PointF(Me.Width - Me.m_offsetEckeRechterRand + 6 + 2, Me.m_headerHeight - Me.m_offsetEckeObererRand + 6 - 2 + 7)
            p(7) = New PointF(Me.Width - Me.m_offsetEckeRechterRand - 3 + 6 - 2 + 7, Me.m_headerHeight - Me.m_offsetEckeObererRand + 3 + 6 + 2)
            p(8) = New PointF(Me.Width - Me.m_offsetEckeRechterRand + 6 + 2 - 2, Me.m_headerHeight - Me.m_offsetEckeObererRand + 6 - 2 - 2)
            p(9) = New PointF(Me.Width - Me.m_offsetEckeRechterRand - 3 + 6 - 2 - 2, Me.m_headerHeight - Me.m_offsetEckeObererRand + 3 + 6 + 2 - 2)

            p2 = p

            ' Reorders the ten points into a closed outline (tail, shaft, head, back to tail) for
            ' filling; p0 is repeated at the end to close it.
            p = New PointF(10) {}

            p(0) = p2(0)
            p(1) = p2(1)
            p(2) = p2(3)
            p(3) = p2(9)
            p(4) = p2(5)
            p(5) = p2(6)
            p(6) = p2(7)
            p(7) = p2(4)
            p(8) = p2(8)
            p(9) = p2(2)
            p(10) = p2(0)

            p2b = p

            gr.FillPolygon(New SolidBrush(pfeilFuellung), p2b, Drawing2D.FillMode.Alternate)

            ' The outline is drawn from the unordered points: tail end, both shaft sides, both
            ' head sides to the tip, and the head's back edges joined to the shaft.
            gr.DrawLine(New Pen(pfeilRand, 1), p2(0), p2(1))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(0), p2(2))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(1), p2(3))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(4), p2(6))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(5), p2(7))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(4), p2(8))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(5), p2(9))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(8), p2(2))
            gr.DrawLine(New Pen(pfeilRand, 1), p2(9), p2(3))
        End If

        ' The finished bitmap becomes the background, so the header and border are painted from
        ' the image instead of in a Paint handler.
        Me.BackgroundImage = bild

        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub


#Region "mögliche Monitore ermitteln"
    ''' <summary>
    ''' Counts direct children that are PVObjektPosition, a Quicktip UserControl or a StatusMonitor
    ''' UserControl. Nested controls are not searched, and an empty panel gives 0.
    ''' </summary>
    Public Function CountMonitore() As Integer
        Dim _value As Integer = 0
        For Each x In Me.Controls
            If TypeOf x Is PVObjektPosition Or TypeOf x Is Galnelio.Controls.Quicktip.UserControl Or TypeOf x Is Galnelio.Controls.StatusMonitor.UserControl Then
                _value = _value + 1
            End If
        Next
        Return _value
    End Function

    ''' <summary>
    ''' Returns at the first direct child of type PVObjektPosition; false when none exists.
    ''' </summary>
    Public Function hasObjectPos() As Boolean
        For Each x In Me.Controls
            If TypeOf x Is PVObjektPosition Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same scan as hasObjectPos, for the Quicktip UserControl type.
    ''' </summary>
    Public Function hasQuicktip() As Boolean
        For Each x In Me.Controls
            If TypeOf x Is Galnelio.Controls.Quicktip.UserControl Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region
    ''' <summary>Werte, die der Designer des Hauptfensters setzt; das Control hält sie nur.</summary>
    Public Property AddControlName As String
    Public Property DynamicLoading As Boolean
    Public Property HelpNumber As String

End Class
End Namespace
