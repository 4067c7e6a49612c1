' Represents one roof-construction member (for example a rafter, purlin or batten) as a drawable
' item inside the roof drawing. Its position and size are kept in centimetres and turned into
' corner points by the parent's erzeugeEckpunkteEinesObjekts; scaleObject maps those points to
' pixels, and assigning ObjectPoints rebuilds the clipping Region and then the bitmap. While
' m_Clicked is set, dragging moves the member along one axis only: MouseMove just asks the parent
' to draw a trace, and MouseUp commits the new pixel location and centimetre position. After
' committing, MouseUp asks the parent to re-sort, mark the statics for recalculation and redraw
' the roof.
Imports System.Drawing.Drawing2D
Imports Galnelio.Zeichnung.Controls.Menue
Imports Galnelio.Zeichnung.Controls
Imports Galnelio.Typ

Namespace Controls
    Public Class Dachkonstruktion
        Inherits Item

#Region "Variablen"
        Private m_idOben As Integer
        Private m_idUnten As Integer
        ''' <summary>
        ''' Gates both drag handlers: MouseMove and MouseUp do nothing while it is False, and
        ''' MouseUp clears it once it has finished, whether or not the move succeeded.
        ''' </summary>
        Private m_Clicked As Boolean
        Private newLocation As Point
        Private oldlocation As PointF
        Private newMouseLocation As Point
        ''' <summary>
        ''' Mouse position subtracted from each later mouse event position to get the drag offset;
        ''' MouseMove and MouseUp use the same formula so the drawn trace matches the committed
        ''' move.
        ''' </summary>
        Private oldMouselocation As Point
        Private menuitemMouselocation As Point
        ''' <summary>
        ''' Built in UpdateRegion as the rectangle of Size_cm at the origin with this item's Region
        ''' removed.
        ''' </summary>
        Private m_OutOfRegion As Region
        Private m_ArtDerDachkonstruktion As Galnelio.Typ.Dachkonstruktion
        ''' <summary>
        ''' Corner points in control pixels, written through ObjectPoints so that the region and
        ''' image are rebuilt on every assignment.
        ''' </summary>
        Private m_Points As List(Of PointF)

        ''' <summary>
        ''' Left top x,y als cm für UI
        ''' </summary>
        ''' <remarks></remarks>
        Private m_Position_cm As PointF

        ''' <summary>
        ''' Held True only while MouseUp writes Location and Position_cm; the move branch in MouseUp
        ''' is skipped while it is True.
        ''' </summary>
        Private m_Shiftflag As Boolean
        ''' <summary>
        ''' Width greater than Height is treated as a horizontal member in scaleObject and
        ''' GetGraphicsPath_mm; equal sides count as vertical there.
        ''' </summary>
        Private m_DachkonstruktionsSize_cm As SizeF
#End Region

        ''' <summary>
        ''' Builds a one-entry menu whose text comes from the language table; clicking it removes
        ''' this member through DeleteItem_Click.
        ''' </summary>
        <Obsolete("Contextmenue soll einmal zentral vorerst in Roofelement erstellt werden.")> _
        Public Overrides Sub buildContextMenu()
            Dim newContextMenu As New ContextMenu
            Dim newMenuItem As New Galnelio.Zeichnung.Controls.Menue.MenuItem

            newMenuItem.Name = Global.Galnelio.Sprache.Sprache.getText(1016)
            newMenuItem.TextKey = Global.Galnelio.Sprache.Sprache.getText(1040)
            newContextMenu.MenuItems.Add(newMenuItem)
            newMenuItem.Visible = True
            AddHandler newMenuItem.Click, AddressOf DeleteItem_Click

            Me.ContextMenu = newContextMenu
        End Sub


        ''' <summary>
        ''' The scale factor and offsets come from the parent (GetFactor, OffsetXTemp_cm,
        ''' OffsetYTemp_cm) rather than from the arguments. The centimetre geometry is turned into
        ''' corner points, and each point becomes cm * GetFactor + offset + RoofpointSize_cm / 2.
        ''' For example, X = 100 with factor 2, offset 30 and RoofpointSize_cm 8 gives 200 + 30 + 4
        ''' = 234.
        ''' </summary>
        Public Overrides Sub scaleObject(ByVal p_factorX As Single, ByVal p_factorY As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single)

            Dim myNewPoints As List(Of PointF)
            Dim offsetY As Single = 0
            Dim i As Integer

            ' Horizontal members get their top moved up by 10 cm before the corners are generated;
            ' a square or vertical member is not shifted.
            If Me.DachkonstruktionsSize_cm.Width > Me.DachkonstruktionsSize_cm.Height Then
                'horizontal
                offsetY = 10
            End If

            '1. Scale
            myNewPoints = Me.parentRoofElemente.erzeugeEckpunkteEinesObjekts(Me.Position_cm.X, Me.Position_cm.Y - offsetY, Me.DachkonstruktionsSize_cm.Height, Me.DachkonstruktionsSize_cm.Width, Me.parentRoofElemente.parentRoof.Ausrichtung_grad, False, 180)

            'Faktor und Offset anwenden
            For i = 0 To myNewPoints.Count - 1
                myNewPoints(i) = New PointF((myNewPoints(i).X * Me.parentRoofElemente.GetFactor) + Me.parentRoofElemente.OffsetXTemp_cm + Me.parentRoofElemente.RoofpointSize_cm / 2, _
                                            (myNewPoints(i).Y * Me.parentRoofElemente.GetFactor) + Me.parentRoofElemente.OffsetYTemp_cm + Me.parentRoofElemente.RoofpointSize_cm / 2)
            Next

            ' Assigning through the property rather than m_Points triggers UpdateRegion and
            ' updateImage.
            Me.ObjectPoints = myNewPoints

        End Sub

        <Obsolete("Contextmenue-Steuerung soll einmal zentral vorerst in Roofelement erstellt werden.")> _
        Public Overrides Sub setContextMenuBySelctionChanged()
        End Sub

        ''' <summary>
        ''' In string-wiring mode the image is redrawn without touching visibility. Otherwise the
        ''' member is shown only when a roof is assigned, manual editing of the roof is allowed and
        ''' the side view is not active. Any exception is swallowed, so a failed redraw leaves the
        ''' old image.
        ''' </summary>
        Public Overrides Sub updateImage()
            Try

                If Me.parentRoofElemente.istDachzeichnungStrangverschaltung Then

                    RedrawImage()

                Else

                    'Abfrage, ob Dach zugewiesen ist, manuelles Verarbeiten des Daches überhaupt zulässig ist und keine Seitenansicht angezeigt wird:
                    If Me.parentRoofElemente IsNot Nothing AndAlso _
                       Me.parentRoofElemente.parentRoof IsNot Nothing AndAlso _
                       Me.parentRoofElemente.parentRoof.AllowDachManuellVerarbeiten AndAlso _
                       Me.parentRoofElemente.DachModus <> enumDachModus.SeitenAnsicht Then

                        Me.Visible = True
                        RedrawImage()

                    Else
                        Me.Visible = False

                    End If

                End If

            Catch ex As Exception

            End Try
        End Sub

        Public Property ArtDerDachkonstruktion() As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_ArtDerDachkonstruktion
            End Get
            Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
                m_ArtDerDachkonstruktion = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the list first, then rebuilds the region, then redraws.
        ''' </summary>
        Public Property ObjectPoints() As List(Of PointF)
            Get
                Return m_Points
            End Get
            Set(ByVal value As List(Of PointF))
                m_Points = value

                Try
                    ' The region must be rebuilt before updateImage, because RedrawImage fills
                    ' Me.Region. An exception in either step is swallowed, but the new list stays
                    ' stored.
                    UpdateRegion()
                    updateImage()
                Catch ex As Exception

                End Try
            End Set
        End Property

        ''' <summary>
        ''' linker oberer Punkt der Dachkosntruktion als Zentimeter
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>x Koordinate ist immer gleich. In seitenansicht ändert sich aber die Definition des linken Punktes nach unten.</remarks>
        Public Property Position_cm() As PointF
            Get
                Return m_Position_cm
            End Get
            Set(ByVal value As PointF)
                m_Position_cm = value
            End Set
        End Property

        ''' <summary>
        ''' Wert linker oberer Punkt (x) der Dachkonstruktion
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Werte verweisen immer auf linken Punkt, unabhängig, ob Seitenansicht/Winkelzeichnung</remarks>
        Public ReadOnly Property leftInCM() As Single
            Get
                Return Me.Position_cm.X
            End Get
        End Property
        ''' <summary>
        ''' Wert linker oberer Punkt (y) der Dachkonstruktion
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Werte verweisen immer auf linken Punkt, unabhängig, ob Seitenansicht/Winkelzeichnung</remarks>
        Public ReadOnly Property topInCM() As Single
            Get
                Return Me.Position_cm.Y
            End Get
        End Property
        Public Property DachkonstruktionsSize_cm() As System.Drawing.SizeF
            Get
                Return m_DachkonstruktionsSize_cm
            End Get
            Set(ByVal value As System.Drawing.SizeF)
                m_DachkonstruktionsSize_cm = value
            End Set
        End Property


        ''' <summary>
        ''' Linker Rand Dachkonstruktion
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Von links gesehen</remarks>
        Public ReadOnly Property left_cm() As Decimal
            Get
                Return Me.Position_cm.X
            End Get
        End Property
        ''' <summary>
        ''' Rechter Rand Dachkonstruktion
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Von links gesehen</remarks>
        Public ReadOnly Property right_cm() As Decimal
            Get
                ' Right edge is left plus width, for example 50 + 120 = 170 cm.
                Return Convert.ToSingle(Me.left_cm) + Me.DachkonstruktionsSize_cm.Width

            End Get
        End Property
        ''' <summary>
        ''' Top von oben oder Bottom von unten gesehen
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property top_cm(Optional ByVal p_vonLinksOben As Boolean = False) As Decimal
            Get
                ' With p_vonLinksOben the value is measured down from the roof bottom:
                ' RoofBottom_mm 5000 gives 500 cm, and Y = 120 gives 380. Without it, Y is added
                ' to RoofTop_mm / 10.
                If p_vonLinksOben Then
                    Return Me.parentRoofElemente.RoofBottom_mm / 10 - Me.Position_cm.Y
                Else
                    Return Me.parentRoofElemente.RoofTop_mm / 10 + (Me.Position_cm.Y)
                End If

            End Get
        End Property


        Public ReadOnly Property Bottom_cm(Optional ByVal p_vonLinksOben As Boolean = False) As Decimal
            Get
                ' Adds the height in both modes, so in the p_vonLinksOben mode the result is still
                ' top plus height.
                Return Me.top_cm(p_vonLinksOben) + Me.DachkonstruktionsSize_cm.Height
            End Get
        End Property

        ''' <summary>
        ''' Oberkante der Dachkonstruktion der Seitenansicht
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property topDachKanteLinksOben() As Decimal
            Get
                Return Me.topInCM
            End Get
        End Property

        ''' <summary>
        ''' Decided from the bounds of the rotated millimetre path, in which the long side is
        ''' stretched 20 times. A path with equal bounds makes both istHorizontal and IstVertikal
        ''' return False. Each call builds the path twice.
        ''' </summary>
        Public Function istHorizontal() As Boolean
            If Me.GetGraphicsPath_mm.GetBounds.Width > Me.GetGraphicsPath_mm.GetBounds.Height Then Return True
            Return False
        End Function

        Public Function IstVertikal() As Boolean
            If Me.GetGraphicsPath_mm.GetBounds.Height > Me.GetGraphicsPath_mm.GetBounds.Width Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Returns False when there is no parent, in string-wiring mode, when the right edge is at
        ''' or left of 0, or when the left edge lies beyond the visible width. AutoScrollPosition.X
        ''' is zero or negative, so subtracting it widens the limit: width 800 scrolled by 200 gives
        ''' 1000.
        ''' </summary>
        Private Function IstDachkonstruktionSichtbar() As Boolean

            If Me.parentRoofElemente Is Nothing Then Return False

            If Me.parentRoofElemente.istDachzeichnungStrangverschaltung Then Return False

            If Me.Right <= 0 Then Return False

            If Me.Left >= Me.parentRoofElemente.parentRoof.RoofFrame.ClientRectangle.Width - Me.parentRoofElemente.parentRoof.RoofFrame.AutoScrollPosition.X Then Return False

            Return True

        End Function


        Private Sub RedrawImage()
            Try
                ' Exits early on zero width or height, because a Bitmap with a zero dimension
                ' throws.
                If Me.Width = 0 Then Exit Sub
                If Me.Height = 0 Then Exit Sub

                Dim newBitmap As Bitmap
                Dim newBrush As Brush
                Dim g As Graphics
                Dim tempRegion As Region
                Dim artDerKonstruktion As Galnelio.Typ.Dachkonstruktion

                newBitmap = New Bitmap(Me.Width, Me.Height)
                g = Graphics.FromImage(newBitmap)

                ' Rafter and sheet-metal roofs share the rafter brush, and purlin roofs use the
                ' roof-beam brush; all three vary with selection. Both batten variants are filled
                ' SandyBrown, while concrete and any other type are transparent.
                artDerKonstruktion = Me.m_ArtDerDachkonstruktion

                'brush wählen:
                If artDerKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then

                    newBrush = Me.parentRoofElemente.parentRoof.getBrushRafter(Me.Selected)

                ElseIf artDerKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    'Pfettendach:
                    newBrush = Me.parentRoofElemente.parentRoof.getBrushRoofbeam(Me.Selected)

                ElseIf artDerKonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH Then
                    'Blechdach
                    newBrush = Me.parentRoofElemente.parentRoof.getBrushRafter(Me.Selected)

                ElseIf artDerKonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then

                    newBrush = Brushes.Transparent

                ElseIf artDerKonstruktion = Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG OrElse artDerKonstruktion = Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_MITTELQUERLATTUNG Then

                    newBrush = Brushes.SandyBrown

                Else

                    newBrush = Brushes.Transparent

                End If

                ' Filling Me.Region clips the drawing to the polygon built in UpdateRegion, which
                ' is in control coordinates.
                g.FillRegion(newBrush, Me.Region)

                'Selektion anzeigen:
                If Me.Selected Then
                    ' A selected member gets a light green band of 1 on every side, taken from the
                    ' parent's GetRandRegion and drawn over the fill.
                    tempRegion = Me.parentRoofElemente.GetRandRegion(Me.Region, 1, 1, 1, 1)
                    g.FillRegion(Brushes.LightGreen, tempRegion)
                End If

                ' setImage takes the new bitmap; the local references are then dropped.
                setImage(newBitmap)
                newBitmap = Nothing
                g = Nothing
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Vereinigung der Grapichpath-Regionen
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub UpdateRegion()

            Dim neueRegion As Region
            Dim path As New Drawing2D.GraphicsPath
            Dim vektorenpunkte() As System.Drawing.Point

            'Region
            vektorenpunkte = Me.GetRealPosition
            ' The polygon uses GetRealPosition, inherited from Item, so the region follows the
            ' item's current pixel geometry.
            path.AddPolygon(vektorenpunkte)

            neueRegion = New Region(path)
            Me.Region = neueRegion

            'Regionfür Konstruktion aufbauen:
            m_OutOfRegion = New Region(New RectangleF(New Point(0, 0), Me.Size_cm))
            ' Removing the item's own region leaves only the area of the bounding rectangle that
            ' the member does not cover.
            m_OutOfRegion.Exclude(Me.Region)
        End Sub

        ''' <summary>
        ''' Liefert unabhängig, ob vertikal oder horizontal, den unsprünglichen Graphicspath, der in Liste Point.List hinterlegt worden ist.
        ''' Die Rückgabewerte werden noch umgewandelt in X/Y-Werte, da sie für das Dachelement wichtig sind. Das umwandeln geschieht 
        ''' grundsätzlich_nur_ anhand diesem Punkt. Alle weiteren Umrechnungen ergeben sich nacheinander mehr oder weniger.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks> </remarks>
        Public Function GetGraphicsPath_mm() As GraphicsPath
            ' Winding fill mode fills the polygon's whole interior even if the generated corners
            ' cross.
            Dim pfad As New Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Winding)
            Dim neueListe As New List(Of PointF)
            Dim neueListe2 As New List(Of PointF)
            Dim newPunkt As PointF
            Dim p As PointF
            Dim t As Integer
            Dim f As Integer

            f = 1
            t = 1

            'Wenn vertikal, Faktor mit 20 multiplizieren
            Dim konstruktionsSize As SizeF = Me.DachkonstruktionsSize_cm

            ' The longer side, or the width when both are equal, is passed in multiplied by 20.
            ' For example, a 5 × 300 cm member has height 300 > width 5, so it is passed with
            ' height 6000 and width 5.
            If konstruktionsSize.Height > Me.DachkonstruktionsSize_cm.Width Then
                f = 20
            Else
                t = 20
            End If

            neueListe2 = Me.parentRoofElemente.erzeugeEckpunkteEinesObjekts(Me.Position_cm.X, Me.Position_cm.Y, Me.DachkonstruktionsSize_cm.Height * f, Me.DachkonstruktionsSize_cm.Width * t, Me.parentRoofElemente.parentRoof.Ausrichtung_grad, False, 180)

            For Each p In neueListe2
                ' Each centimetre coordinate is multiplied by 10 to give millimetres.
                newPunkt = New PointF(p.X * 10, p.Y * 10)
                neueListe.Add(newPunkt)
            Next p

            pfad.AddPolygon(neueListe.ToArray)

            Return pfad
        End Function

        Private Sub Dachkonstruktion_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim modulfeld As ModulField
            Dim modulfeldId As Integer

            If Me.parentRoofElemente Is Nothing Then Exit Sub

            'Modulfeld unter der Mausposition suchen
            modulfeldId = -1
            ' The click position is converted from screen coordinates to the roof picture box
            ' before the parent searches for a module field under it.
            modulfeld = Me.parentRoofElemente.getModulfeldUnterMausPosition(Me.parentRoofElemente.pictureBoxRoof.PointToClient(Control.MousePosition))

            If modulfeld IsNot Nothing Then
                modulfeldId = modulfeld.ID
            Else
                modulfeldId = -1
            End If

            'Selektion umschalten; bei neuer Selektion wird eine Mehrfachselektion aufgehoben, nur angeklicktes Element bleibt ausgewählt.
            If Me.Selected Then
                Me.Selected = False
            Else
                ' Deselecting all other members first leaves this one as the only selected member.
                Me.parentRoofElemente.DeselectAlleDachkonstruktion()
                Me.Selected = True
            End If

            ' The whole roof is redrawn so that both the newly selected and the deselected members
            ' repaint.
            Me.parentRoofElemente.UpdateRoof()

        End Sub

        Private Sub pictureBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim tooltipText As String
            tooltipText = String.Empty

            Dim dachtyp As Galnelio.Typ.Dachkonstruktion
            dachtyp = CType(Me.ArtDerDachkonstruktion, Galnelio.Typ.Dachkonstruktion)

            If dachtyp = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                ' For a rafter the tooltip shows the distance from the origin to the member's
                ' centre line: left 250, origin 50 and width 8 give 250 − 50 + 4 = 204 cm.
                tooltipText = Global.Galnelio.Sprache.Sprache.getText(1122) & (CInt(Me.leftInCM - Me.parentRoofElemente.Origin_cm.X + Me.Size_cm.Width / 2)).ToString & Global.Galnelio.Sprache.Sprache.getText(1130)

            ElseIf dachtyp = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                'oberkante messen
                tooltipText = Global.Galnelio.Sprache.Sprache.getText(1142) & (CInt(Me.parentRoofElemente.Origin_cm.Y - Me.topInCM - Me.Size_cm.Height / 2)).ToString & Global.Galnelio.Sprache.Sprache.getText(1130)
            End If

            Me.setToolTipText(Me.Name & Global.Galnelio.Sprache.Sprache.getText(1152) & tooltipText)

        End Sub
        Private Sub pictureBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Clearing the text hides the tooltip once the pointer leaves.
            Me.setToolTipText("")
        End Sub

        Private Sub ConnectRailsItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                ' Only redraws the roof; any error is swallowed.
                Me.parentRoofElemente.UpdateRoof()
            Catch ex As Exception

            End Try

        End Sub

        Private Sub DeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            ' The removal is done by the parent using this member's ID, outside the Try block, so
            ' a failure there propagates; only the redraw errors are swallowed.
            Me.parentRoofElemente.DeleteDachkonstruktion(Me.ID)

            Try
                Me.parentRoofElemente.UpdateRoof()
            Catch ex As Exception

            End Try
        End Sub
        Private Sub Dachkonstruktion_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

            Try

                ' Redraws this member's own bitmap before the whole roof, and swallows errors from
                ' both steps.
                Me.updateImage()

                Me.parentRoofElemente.UpdateRoof()

            Catch ex As Exception

            End Try

        End Sub

        Private Sub pictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            Dim newP As Point
            Dim aktuelleLocation As Point

            '1. Doppelte events vermeiden
            If (Not Me.m_Clicked) Then
                Exit Sub
            End If

            Try

                Dim factorX As Single
                Dim factorY As Single

                factorX = 0
                factorY = 0

                ' Horizontal members move only in Y and vertical members move only in X; the other
                ' factor stays 0.
                If Me.istHorizontal Then

                    aktuelleLocation = Me.Location
                    factorY = aktuelleLocation.Y + e.Y - oldMouselocation.Y

                Else
                    'vertikal
                    aktuelleLocation = Me.Location
                    factorX = aktuelleLocation.X + e.X - oldMouselocation.X

                End If


                ' A move is committed only when no update is already running and at least one
                ' factor is non-zero.
                If Not (m_Shiftflag = True) And (Not (factorX = 0) Or Not (factorY = 0)) Then

                    newP = New Point(CInt(Me.Left + factorX), CInt(Me.Top + factorY))

                    ' If the target spot overlaps another member, nothing is moved and the roof is
                    ' simply redrawn.
                    If Me.parentRoofElemente.LiegtDachkonstruktionAufAnderenDachkonstruktion(Me, newP) Then
                        Me.parentRoofElemente.UpdateRoof()
                    Else
                        ' The parent's SpeichereDachDaten runs before the position changes.
                        Me.parentRoofElemente.SpeichereDachDaten()

                        m_Shiftflag = True
                        Me.Location = newP
                        ' The pixel offset is converted back to centimetres by dividing by
                        ' GetFactor, and Y is subtracted. With factor 2 and factorY 40,
                        ' Position_cm.Y drops by 20 cm.
                        Me.Position_cm = New PointF(Me.Position_cm.X + factorX / Me.parentRoofElemente.GetFactor, _
                                                    Me.Position_cm.Y - factorY / Me.parentRoofElemente.GetFactor)
                        m_Shiftflag = False

                        ' After the move the parent re-sorts the members, shows its notice that
                        ' the statics were changed by hand, flags a statics recalculation, resets
                        ' the mounting system and redraws.
                        Me.parentRoofElemente.DachkonstruktionSortieren()
                        Me.parentRoofElemente.zeigeMeldungStatikWurdeManuelGeaender(Me, e)
                        Me.parentRoofElemente.StatikNeuBerechnenNotwendig = True
                        Me.parentRoofElemente.SetGestellsystem(True, True)

                        Me.parentRoofElemente.UpdateRoof()
                    End If

                End If

            Catch ex As Exception

            End Try


            'Schließlich wieder angezeigtn:
            m_Clicked = False

            Me.parentRoofElemente.Cursor = System.Windows.Forms.Cursors.Default

            ' The span check runs after every completed drag, including one rejected because of
            ' overlap.
            Me.parentRoofElemente.spannWeitenPruefen()

        End Sub

        Public Sub Dachkonsturktion_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            Dim factorX As Single
            Dim factorY As Single
            Dim aktuelleLocation As Point

            If Not m_Clicked Then Exit Sub

            'LinkeMaustaste, Cursor ändern
            Me.parentRoofElemente.Cursor = System.Windows.Forms.Cursors.NoMove2D

            factorX = 0
            factorY = 0

            If Me.istHorizontal Then

                aktuelleLocation = Me.Location
                ' Uses the same offset formula as MouseUp so the trace drawn here shows the spot
                ' MouseUp will commit.
                factorY = aktuelleLocation.Y + e.Y - oldMouselocation.Y

            Else
                'vertikal
                aktuelleLocation = Me.Location
                factorX = aktuelleLocation.X + e.X - oldMouselocation.X

            End If

            'Dachkonstruktion am Elternteil updaten
            Me.parentRoofElemente.DrawSelectedDachkonstruktionSpur(factorX, factorY)

        End Sub

        Private Sub Dachkonstruktion_SelectionChanged(ByVal p_sender As Object, ByVal p_value As Boolean)
            Dim istSelektiert As Boolean = Me.Selected
        End Sub

    End Class
End Namespace
