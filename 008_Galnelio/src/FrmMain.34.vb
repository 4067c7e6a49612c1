' Draws the two triangular arrow images for the horizontal scroller of NavUserSubNavContainer,
' recolours them on hover, scrolls the container on click, and handles picking an opened drawing
' from the drop-down. The hover handlers store the new colours in ColPfeilOben and ColPfeilUnten,
' then call CreateScrollerBilder. CreateScrollerBilder picks one of two drawing routines based on
' the style setting. The click handlers move AutoScrollPosition by m_HorizontalScrollOffset and
' change AutoScrollMinSize.Width by the same amount. The drop-down handler turns the clicked
' item's Tag into an index, raises eventDachauswahlGeandert with the matching drawing, and then
' rebuilds the status line text.
Imports Calnovia.Montagesysteme.[Shared]
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.[Interface]
Imports s = Galnelio
Imports System
Imports System.Drawing
Imports System.Windows.Forms.ToolStripItem

Partial Class FrmMain
    Inherits System.Windows.Forms.Form



#Region "Private Methods"

    ''' <summary>
    ''' Repaints both arrow images, with the style setting choosing the routine. The parameters only
    ''' reach the old routine. The new routine reads the ColPfeilOben and ColPfeilUnten fields, so
    ''' callers must assign those fields before calling.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub CreateScrollerBilder(ByVal p_ColPfeilOben As Color, p_ColPfeilUnten As Color)

        If ModStyleVerwaltung.PVscout20Design() Then
            CreateScrollerBilderNew(p_ColPfeilOben, p_ColPfeilUnten)
        Else
            CreateScrollerBilderOld(p_ColPfeilOben, p_ColPfeilUnten)
        End If

    End Sub

    ''' <summary>
    ''' Fills each arrow with the passed colour and outlines it in white. The right box is cleared
    ''' with the form's BackColor, while the left box uses its own BackColor.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub CreateScrollerBilderOld(ByVal p_ColPfeilOben As Color, p_ColPfeilUnten As Color)
        Dim PfeilNachUnten As Bitmap
        Dim PfeilUntenGraph As Graphics
        Dim PfeilUntenPoints() As PointF

        Dim PfeilNachOben As Bitmap
        Dim PfeilObenGraph As Graphics
        Dim PfeilObenPoints() As PointF


        Dim Randfarbe As Color

        ' A zero-sized form, for example a minimized one, leaves both existing images unchanged.
        If Me.Width = 0 Or Me.Height = 0 Then
            Return
        End If

        Randfarbe = FarbschemaGlobal.Weiss

        ' A Bitmap cannot be created with a zero width or height, so each box is redrawn only when
        ' both sides are positive. Otherwise it keeps its previous image.
        If Me.picScrollerNachRechtsNavUserSubNavContainer.Width > 0 And Me.picScrollerNachRechtsNavUserSubNavContainer.Height > 0 Then
            PfeilNachOben = New Bitmap(Me.picScrollerNachRechtsNavUserSubNavContainer.Width, Me.picScrollerNachRechtsNavUserSubNavContainer.Height)
            PfeilObenGraph = Graphics.FromImage(PfeilNachOben)
            PfeilObenGraph.Clear(Me.BackColor)

            PfeilObenPoints = New PointF(2) {}
            ' Example for a 12x20 box: the points are (1,17), (1,1) and (9,9), which gives a
            ' triangle with its tip on the right at mid-height.
            PfeilObenPoints(0) = New PointF(1, CType(PfeilNachOben.Height - 3, Single))
            PfeilObenPoints(1) = New PointF(1, 1)
            ' "/" is floating-point division, so an odd height gives a half-pixel tip: a height of
            ' 21 puts the tip at y = 9.5.
            PfeilObenPoints(2) = New PointF(CType(PfeilNachOben.Width - 2 - 1, Single), CType(PfeilNachOben.Height / 2 - 1, Single))

            ' The fill comes first so that the three white edges are drawn on top of it.
            PfeilObenGraph.FillPolygon(New SolidBrush(p_ColPfeilOben), PfeilObenPoints)
            PfeilObenGraph.DrawLine(New Pen(Randfarbe), PfeilObenPoints(0), PfeilObenPoints(1))
            PfeilObenGraph.DrawLine(New Pen(Randfarbe), PfeilObenPoints(1), PfeilObenPoints(2))
            PfeilObenGraph.DrawLine(New Pen(Randfarbe), PfeilObenPoints(2), PfeilObenPoints(0))
            Me.picScrollerNachRechtsNavUserSubNavContainer.Image = PfeilNachOben
        End If

        If Me.picScrollerNachLinksNavUserSubNavContainer.Width > 0 And Me.picScrollerNachLinksNavUserSubNavContainer.Height > 0 Then
            PfeilNachUnten = New Bitmap(Me.picScrollerNachLinksNavUserSubNavContainer.Width, Me.picScrollerNachLinksNavUserSubNavContainer.Height)
            PfeilUntenGraph = Graphics.FromImage(PfeilNachUnten)
            PfeilUntenGraph.Clear(Me.picScrollerNachLinksNavUserSubNavContainer.BackColor)

            PfeilUntenPoints = New PointF(2) {}
            ' Example for a 12x20 box: the points are (1,9), (9,0) and (9,17), which gives a tip
            ' on the left at mid-height and a vertical edge at x = width - 3.
            PfeilUntenPoints(0) = New PointF(1, CType(PfeilNachUnten.Height / 2 - 1, Single))
            PfeilUntenPoints(1) = New PointF(CType(PfeilNachUnten.Width - 2 - 1, Single), 0)
            PfeilUntenPoints(2) = New PointF(CType(PfeilNachUnten.Width - 2 - 1, Single), CType(PfeilNachUnten.Height - 2 - 1, Single))

            PfeilUntenGraph.FillPolygon(New SolidBrush(p_ColPfeilUnten), PfeilUntenPoints)
            PfeilUntenGraph.DrawLine(New Pen(Randfarbe), PfeilUntenPoints(0), PfeilUntenPoints(1))
            PfeilUntenGraph.DrawLine(New Pen(Randfarbe), PfeilUntenPoints(1), PfeilUntenPoints(2))
            PfeilUntenGraph.DrawLine(New Pen(Randfarbe), PfeilUntenPoints(2), PfeilUntenPoints(0))
            Me.picScrollerNachLinksNavUserSubNavContainer.Image = PfeilNachUnten
        End If

    End Sub

    ''' <summary>
    ''' Uses the same geometry as the old routine. Here the right box is cleared with its own
    ''' BackColor, and the fill colours come from the fields rather than the parameters.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub CreateScrollerBilderNew(ByVal p_ColPfeilOben As Color, p_ColPfeilUnten As Color)
        Dim PfeilNachUnten As Bitmap
        Dim PfeilUntenGraph As Graphics
        Dim PfeilUntenPoints() As PointF

        Dim PfeilNachOben As Bitmap
        Dim PfeilObenGraph As Graphics
        Dim PfeilObenPoints() As PointF


        If Me.Width = 0 Or Me.Height = 0 Then Return

        If Me.picScrollerNachRechtsNavUserSubNavContainer.Width > 0 And Me.picScrollerNachRechtsNavUserSubNavContainer.Height > 0 Then
            'Neue Grafiken anlegen
            PfeilNachOben = New Bitmap(Me.picScrollerNachRechtsNavUserSubNavContainer.Width, Me.picScrollerNachRechtsNavUserSubNavContainer.Height)
            PfeilObenGraph = Graphics.FromImage(PfeilNachOben)
            PfeilObenGraph.Clear(Me.picScrollerNachRechtsNavUserSubNavContainer.BackColor)

            PfeilObenPoints = New PointF(2) {}
            PfeilObenPoints(0) = New PointF(1, CType(PfeilNachOben.Height - 3, Single))
            PfeilObenPoints(1) = New PointF(1, 1)
            PfeilObenPoints(2) = New PointF(CType(PfeilNachOben.Width - 2 - 1, Single), CType(PfeilNachOben.Height / 2 - 1, Single))

            ' Reads the field ColPfeilOben, so the value set by the hover handler decides the
            ' colour.
            PfeilObenGraph.FillPolygon(New SolidBrush(ColPfeilOben), PfeilObenPoints)
            PfeilObenGraph.DrawLine(New Pen(FarbschemaGlobal.Weiss), PfeilObenPoints(0), PfeilObenPoints(1))
            PfeilObenGraph.DrawLine(New Pen(FarbschemaGlobal.Weiss), PfeilObenPoints(1), PfeilObenPoints(2))
            PfeilObenGraph.DrawLine(New Pen(FarbschemaGlobal.Weiss), PfeilObenPoints(2), PfeilObenPoints(0))
            Me.picScrollerNachRechtsNavUserSubNavContainer.Image = PfeilNachOben
        End If

        If Me.picScrollerNachLinksNavUserSubNavContainer.Width > 0 And Me.picScrollerNachLinksNavUserSubNavContainer.Height > 0 Then
            PfeilNachUnten = New Bitmap(Me.picScrollerNachLinksNavUserSubNavContainer.Width, Me.picScrollerNachLinksNavUserSubNavContainer.Height)
            PfeilUntenGraph = Graphics.FromImage(PfeilNachUnten)
            PfeilUntenGraph.Clear(Me.picScrollerNachLinksNavUserSubNavContainer.BackColor)

            PfeilUntenPoints = New PointF(2) {}
            PfeilUntenPoints(0) = New PointF(1, CType(PfeilNachUnten.Height / 2 - 1, Single))
            PfeilUntenPoints(1) = New PointF(CType(PfeilNachUnten.Width - 2 - 1, Single), 0)
            PfeilUntenPoints(2) = New PointF(CType(PfeilNachUnten.Width - 2 - 1, Single), CType(PfeilNachUnten.Height - 2 - 1, Single))

            PfeilUntenGraph.FillPolygon(New SolidBrush(ColPfeilUnten), PfeilUntenPoints)
            PfeilUntenGraph.DrawLine(New Pen(FarbschemaGlobal.Weiss), PfeilUntenPoints(0), PfeilUntenPoints(1))
            PfeilUntenGraph.DrawLine(New Pen(FarbschemaGlobal.Weiss), PfeilUntenPoints(1), PfeilUntenPoints(2))
            PfeilUntenGraph.DrawLine(New Pen(FarbschemaGlobal.Weiss), PfeilUntenPoints(2), PfeilUntenPoints(0))
            Me.picScrollerNachLinksNavUserSubNavContainer.Image = PfeilNachUnten
        End If

        ' These calls run for both boxes even if neither was drawn. They are skipped only when the
        ' form has zero size.
        NlogCount(Me.picScrollerNachLinksNavUserSubNavContainer, "Falsche Bedingung CreateScrollerBilder!")
        NlogCount(Me.picScrollerNachRechtsNavUserSubNavContainer, "Falsche Bedingung CreateScrollerBilder!")
    End Sub


#Region "Zeichenfläche"

#End Region
#End Region

#Region "Event UP Pfeil"


#End Region

#Region "Event Down Pfeil"
#End Region


#Region "Eventhandler"

#Region "Events Zeichenfläche"

#End Region

    ''' <summary>
    ''' Scrolls one step toward the right end while the visible offset is still inside the
    ''' container's preferred width.
    ''' </summary>
    Private Sub picScrollerNachRechtsNavUserSubNavContainer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' GetPreferredSize is given the parent's size, so without a parent the click does nothing.
        If Me.NavUserSubNavContainer.Parent Is Nothing Then
            Return
        End If
        ' AutoScrollPosition.X is zero or negative here, so negating it gives the distance already
        ' scrolled. For example, with X = -100, an offset of 50 and a preferred width of 400, 150
        ' < 400, so X becomes -150.
        If (Me.NavUserSubNavContainer.AutoScrollPosition.X * -1 + m_HorizontalScrollOffset) < Me.NavUserSubNavContainer.GetPreferredSize(Me.NavUserSubNavContainer.Parent.Size).Width Then
            Me.NavUserSubNavContainer.AutoScrollPosition = New Point(Me.NavUserSubNavContainer.AutoScrollPosition.X - m_HorizontalScrollOffset, Me.NavUserSubNavContainer.AutoScrollPosition.Y)
            ' The minimum scroll width grows by the same step, which leaves room for the next step
            ' to the right.
            Me.NavUserSubNavContainer.AutoScrollMinSize = New Size((Me.NavUserSubNavContainer.AutoScrollMinSize.Width + m_HorizontalScrollOffset), Me.NavUserSubNavContainer.AutoScrollMinSize.Height)
        End If
    End Sub

    Private Sub picScrollerNachRechtsNavUserSubNavContainer_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The field is set first so that the new design, which ignores the parameters, also shows
        ' the highlight.
        Me.ColPfeilOben = FarbschemaGlobal.weisAlsColor

        ' Highlights the hovered right arrow and draws the left one in light grey.
        CreateScrollerBilder(FarbschemaGlobal.weisAlsColor, FarbschemaGlobal.Hellgrau)

    End Sub

    Private Sub picScrollerNachRechtsNavUserSubNavContainer_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.ColPfeilOben = FarbschemaGlobal.Hellgrau

        ' Leaving the arrow restores both arrows to light grey.
        CreateScrollerBilder(FarbschemaGlobal.Hellgrau, FarbschemaGlobal.Hellgrau)

    End Sub

    Private Sub picScrollerNachLinksNavUserSubNavContainer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Only acts when X is below zero, meaning the container has been scrolled away from its
        ' start. The step to the right is thereby undone.
        If Me.NavUserSubNavContainer.AutoScrollPosition.X < 0 Then
            Me.NavUserSubNavContainer.AutoScrollPosition = New Point(Me.NavUserSubNavContainer.AutoScrollPosition.X + m_HorizontalScrollOffset, Me.NavUserSubNavContainer.AutoScrollPosition.Y)
            ' Shrinks the minimum scroll width by one step, matching the growth done by the
            ' right-arrow click.
            Me.NavUserSubNavContainer.AutoScrollMinSize = New Size((Me.NavUserSubNavContainer.AutoScrollMinSize.Width - m_HorizontalScrollOffset), Me.NavUserSubNavContainer.AutoScrollMinSize.Height)
        End If
    End Sub

    Private Sub picScrollerNachLinksNavUserSubNavContainer_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The field is set before repainting for the same reason as in the right-arrow handler.
        Me.ColPfeilUnten = FarbschemaGlobal.weisAlsColor

        ' Highlights the hovered left arrow and draws the right one in light grey.
        CreateScrollerBilder(FarbschemaGlobal.Hellgrau, FarbschemaGlobal.weisAlsColor)

    End Sub

    Private Sub picScrollerNachLinksNavUserSubNavContainer_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.ColPfeilUnten = FarbschemaGlobal.Hellgrau

        ' Both arrows go back to light grey when the pointer leaves.
        CreateScrollerBilder(FarbschemaGlobal.Hellgrau, FarbschemaGlobal.Hellgrau)

    End Sub

    ''' <summary>
    ''' klick in das dropdown für die geöffneten dächer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub miDachauswahl_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        If e.ClickedItem Is Nothing Then Exit Sub
        ' The item's Tag holds the index into the opened-drawings collection. A Tag of Nothing
        ' converts to 0.
        Dim index As Integer = CInt(e.ClickedItem.Tag)
        ' Returns early if the editor frame's Tag already holds this index, so choosing the
        ' drawing that is already shown raises no event.
        If UserPropertiesGlobal.GlobusMainFrameMitEditor IsNot Nothing AndAlso CInt(UserPropertiesGlobal.GlobusMainFrameMitEditor.tacMonteurHintergrund.Tag) = index Then Return

        Dim zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        ' The collection entry is cast to Dachzeichnung. A missing entry stops the handler before
        ' any event is raised.
        zeichnung = CType(UserPropertiesGlobal.GeoeffneteDachzeichnung(index), Galnelio.Dachzeichnung.Data.Dachzeichnung)
        If zeichnung Is Nothing Then Exit Sub

        Dim userMainFrame As Galnelio.Controls.Navigation.UserMainFrame
        ' The navigation frame is looked up by control name: "InstanzenList" inside "pNavi".
        userMainFrame = DirectCast(Me.Controls("pNavi").Controls("InstanzenList"), Galnelio.Controls.Navigation.UserMainFrame)

        ' The event is raised before the checks below, so handlers can receive a userMainFrame of
        ' Nothing.
        RaiseEvent eventDachauswahlGeandert(userMainFrame, zeichnung)

        If userMainFrame Is Nothing Then
            Return
        End If
        If UserPropertiesGlobal.GlobusMainFrameMitEditor Is Nothing Then
            Return
        End If
        ' The texts are read after the event is raised, so any changes the handlers made to them
        ' appear in the status line.
        If String.IsNullOrEmpty(userMainFrame.Text) Then
            Return
        End If
        ' The result is the trimmed frame text, a space and the editor text. For example, " Frame
        ' " and "Editor" give "Frame Editor".
        Me.MainFrameStatusLine.Text = Trim(userMainFrame.Text)
        DirectCast(Me.MainFrameStatusLine, Galnelio.Controls.ToolStripStatusLabel).Text &= " " & UserPropertiesGlobal.GlobusMainFrameMitEditor.Text

    End Sub

#End Region

End Class
