' Builds and draws the structural layer of one partial roof panel: vertical rafters or horizontal
' battens, plus trapezoidal sheet strips when the roof covering is sheet metal.
' SetDachkonstruktion fills m_ListeDachkonstruktion with evenly spaced Dachkonstruktion elements,
' calls Berechnen on each and keeps only those inside the allowed area, then re-lays any existing
' rails and invalidates the panel. The drawing methods blit each element's Image at its Location
' plus a caller-supplied offset, so SetDachkonstruktion must run before the list is drawn.
' DrawSelectedDachkonstruktionSpur repaints the roof picture onto the panel and highlights the
' selected elements; the two menu handlers forward ballast changes for the module under the mouse.
Option Strict Off

Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.Drawing2D
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Events"



#End Region 'Events

#Region "Members"



#End Region 'Members

#Region "Methods"

    ''' <summary>
    ''' Returns a closed rectangle polygon with its corners in the order bottom-left, top-left,
    ''' top-right, bottom-right; for (0, 0, 100, 50) that is (0,50), (0,0), (100,0), (100,50). The
    ''' Decimal bounds are narrowed to Single, and the caller owns the returned GraphicsPath.
    ''' </summary>
    Private Function getGraphicPathEinesBereichs( _
                                                ByVal p_Left_mm As Decimal, ByVal p_Top_mm As Decimal, _
                                                ByVal p_Right_mm As Decimal, ByVal p_Bottom_mm As Decimal) _
                                              As Drawing2D.GraphicsPath

        Dim x_GraphicsPath As Drawing2D.GraphicsPath

        Dim x_Vertices As List(Of PointF)

        x_GraphicsPath = New Drawing2D.GraphicsPath(FillMode.Winding)
        x_Vertices = New List(Of PointF)

        x_Vertices.Add(New PointF(CSng(p_Left_mm), CSng(p_Bottom_mm)))
        x_Vertices.Add(New PointF(CSng(p_Left_mm), CSng(p_Top_mm)))
        x_Vertices.Add(New PointF(CSng(p_Right_mm), CSng(p_Top_mm)))
        x_Vertices.Add(New PointF(CSng(p_Right_mm), CSng(p_Bottom_mm)))

        ' AddPolygon closes the figure, so the fourth corner joins back to the first without a
        ' repeated point.
        x_GraphicsPath.AddPolygon(x_Vertices.ToArray())

        Return x_GraphicsPath

    End Function

    ''' <summary>
    ''' ermittelt alle Dachkonstruktionen des Daches und erstellt die Elemente des Datentyps Dachkonstruktion, die gezeichnet werden muessen
    ''' </summary>
    Public Sub SetDachkonstruktion(Optional ByVal reset As Boolean = True)

        Dim x_Start As Single
        Dim x_Sparren As Dachkonstruktion
        Dim x_NrSparren As Integer
        Dim x_X As Single
        Dim x_StartY As Single
        Dim x_Latte As Dachkonstruktion
        Dim x_NrLatte As Integer
        Dim y_Y As Single
        Dim x_StartBlech As Single
        Dim x_Blech As Dachkonstruktion
        Dim x_NrBlech As Integer
        Dim x_XBlech As Single

        Try
            ' With reset False the old elements stay, and new numbers continue from the last
            ' element's Nr.
            If reset Then
                ' erstmal alle alten löschen
                m_ListeDachkonstruktion.Clear()
            End If

            ' A zero spacing would make the For loops below step by zero and never finish.
            ' Returning here also skips the rail update and the Invalidate.
            If Me.SparrenAbstand_mm = 0 Then
                Exit Sub
            End If

            If Me.parentRoof.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then

                ' Sparren senkrecht zeichnen
                x_Start = CSng(Me.SparrenStart_mm)
                ' Moves the start from the rafter's centre line to its left edge; a start of 30
                ' with thickness 8 gives 26.
                x_Start = CSng(x_Start - Me.SparrenStaerke_mm / 2)

                ' With start 26, spacing 100 and width 350, the rafters are tried at x = 26, 126,
                ' 226 and 326.
                For x_X = x_Start To Me.parentRoof.SizeInCM.Width Step Me.SparrenAbstand_mm

                    x_NrSparren = 0
                    If m_ListeDachkonstruktion.Count > 0 Then
                        ' Nr is always the last list entry's Nr + 1, so rafters, battens and
                        ' sheets share one running number sequence. A rejected element uses up no
                        ' number.
                        x_NrSparren = m_ListeDachkonstruktion(m_ListeDachkonstruktion.Count - 1).Nr + 1
                    End If

                    ' Each rafter starts at y = 0 and spans the roof height plus Ueberstand_mm.
                    ' The scale passed is this panel's factor relative to the parent roof's.
                    x_Sparren = New Dachkonstruktion(x_NrSparren, New PointF(x_X, 0), _
                                                     m_ScaleFactor / Me.parentRoof.ScaleFactor, Me, _
                                                     New SizeF(CSng(Me.SparrenStaerke_mm), _
                                                               Me.parentRoof.SizeInCM.Height + Me.Ueberstand_mm), _
                                                     Me.parentRoof.Dachkonstruktion)

                    x_Sparren.Sichtbar = True
                    ' Berechnen runs before Left_mm and Right_mm are tested below.
                    x_Sparren.Berechnen()

                    ' Only rafters lying entirely between 0 and the roof width are kept; one
                    ' overlapping either edge is dropped.
                    If x_Sparren.Left_mm >= 0 AndAlso x_Sparren.Right_mm <= Me.parentRoof.SizeInCM.Width Then
                        m_ListeDachkonstruktion.Add(x_Sparren)
                    End If

                Next

            Else

                ' Konstruktion waagrecht von unten nach oben zeichnen
                x_StartY = CSng(Me.parentRoof.SizeInCM.Height - Me.SparrenStart_mm)
                ' Battens are measured from the bottom edge: height 500, start 20 and thickness 6
                ' give a first y of 483.
                x_StartY = CSng(x_StartY + Me.SparrenStaerke_mm / 2)

                ' The negative step walks upward and ends once y drops below 0.
                For y_Y = x_StartY To 0 Step -Me.SparrenAbstand_mm

                    x_NrLatte = 0
                    If m_ListeDachkonstruktion.Count > 0 Then
                        x_NrLatte = m_ListeDachkonstruktion(m_ListeDachkonstruktion.Count - 1).Nr + 1
                    End If

                    ' The X position is LattenStart_X divided by 10, and each batten spans the
                    ' roof width plus the overhang.
                    x_Latte = New Dachkonstruktion(x_NrLatte, New PointF(Me.LattenStart_X / 10, y_Y), _
                                                   m_ScaleFactor / Me.parentRoof.ScaleFactor, Me, _
                                                   New SizeF(Me.parentRoof.SizeInCM.Width + Me.Ueberstand_mm, _
                                                             CSng(Me.SparrenStaerke_mm)), _
                                                   Me.parentRoof.Dachkonstruktion)

                    x_Latte.Sichtbar = True
                    x_Latte.Berechnen()

                    ' A batten is kept only if its top and bottom, each divided by 10, lie within
                    ' BereichOben_mm and BereichUnten_mm.
                    If x_Latte.top_cm(True) / 10 >= Me.BereichOben_mm AndAlso _
                       x_Latte.Bottom_cm(True) / 10 <= Me.BereichUnten_mm Then
                        m_ListeDachkonstruktion.Add(x_Latte)
                    End If

                Next

            End If

            ' Sheet strips go into the same list in addition to the rafters or battens, and always
            ' use the BLECHDACH type regardless of the roof's construction type.
            If Me.parentRoof.Dacheindeckung.IstTrapezblech Then

                x_StartBlech = CSng(Me.BlechStart_mm)
                ' Centres the first strip on BlechStart_mm, the same way the rafter start is
                ' centred.
                x_StartBlech -= Me.BlechBreite_mm / 2

                For x_XBlech = x_StartBlech To Me.parentRoof.SizeInCM.Width Step Me.BlechAbstand_mm

                    x_NrBlech = 0
                    If m_ListeDachkonstruktion.Count > 0 Then
                        x_NrBlech = m_ListeDachkonstruktion(m_ListeDachkonstruktion.Count - 1).Nr + 1
                    End If

                    x_Blech = New Dachkonstruktion(x_NrBlech, New PointF(x_XBlech, 0), _
                                                   m_ScaleFactor / Me.parentRoof.ScaleFactor, Me, _
                                                   New SizeF(CSng(Me.BlechBreite_mm), _
                                                             Me.parentRoof.SizeInCM.Height + Me.Ueberstand_mm), _
                                                   Galnelio.Typ.Dachkonstruktion.BLECHDACH)

                    x_Blech.Sichtbar = True
                    x_Blech.Berechnen()

                    ' Strips follow the same rule as rafters: they must fit completely within the
                    ' roof width.
                    If x_Blech.Left_mm >= 0 AndAlso x_Blech.Right_mm <= Me.parentRoof.SizeInCM.Width Then
                        m_ListeDachkonstruktion.Add(x_Blech)
                    End If

                Next

            End If

            ' Rails are rebuilt and the project monitor is updated only when rails already exist;
            ' with none, both steps are skipped.
            If Not ListeSchienen Is Nothing AndAlso ListeSchienen.Count > 0 Then
                Me.SetSchienen(True)
                UpdateProjektMonitor12(True, False, False)
            End If

            Me.Invalidate()

        Catch ex As Exception
            ' Errors are shown in a message box instead of being rethrown, so the list may be left
            ' partly filled.
            MessageBox.Show("Fehler in SetDachkonstruktion: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' zeichnet die Sparren /Balken/ Dachkonstruktion in diesem Teildach
    ''' </summary>
    ''' <param name="p_Graphic"></param>
    ''' <param name="p_OffsetX"></param>
    ''' <param name="p_OffsetY"></param>
    ''' <param name="p_Height"></param>
    ''' <remarks></remarks>
    Public Sub DrawDachkonstruktion(ByRef p_Graphic As System.Drawing.Graphics, _
                                    Optional ByVal p_OffsetX As Single = 0F, Optional ByVal p_OffsetY As Single = 0F, _
                                    Optional ByVal p_Height As Single = 0F)

        ' Drawing happens only while the roof's display flag is on. Each image is shifted by the
        ' offset passed in (the frame's scroll position, as the roof's fill is).
        If Me.parentRoof.DachkonstruktionAnzeigen AndAlso _
           Not Me.ListeDachkonstruktion Is Nothing AndAlso _
           Me.ListeDachkonstruktion.Count > 0 Then

            ' Elements without an Image are skipped, so an element that has no picture yet draws
            ' nothing.
            For i As Integer = 0 To Me.ListeDachkonstruktion.Count - 1

                If Not Me.ListeDachkonstruktion(i).Image Is Nothing Then

                    ' The image is drawn at its own pixel size, and CInt rounds the shifted
                    ' position to whole pixels using banker's rounding, so 12.5 becomes 12.
                    p_Graphic.DrawImageUnscaled(Me.ListeDachkonstruktion(i).Image, _
                                                New Point(CInt(Me.ListeDachkonstruktion(i).Location.X + p_OffsetX), _
                                                          CInt(Me.ListeDachkonstruktion(i).Location.Y + p_OffsetY)))

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' zeichnet die Querlattung in diesem Dachbereich
    ''' </summary>
    ''' <param name="p_Graphic"></param>
    ''' <param name="p_OffsetX"></param>
    ''' <param name="p_OffsetY"></param>
    ''' <param name="p_Height"></param>
    ''' <remarks></remarks>
    Public Sub DrawQuerlattung(ByRef p_Graphic As System.Drawing.Graphics, _
                            Optional ByVal p_OffsetX As Single = 0F, Optional ByVal p_OffsetY As Single = 0F, _
                            Optional ByVal p_Height As Single = 0F)

        ' Each batten image is shifted by the offset passed in, the same way the construction
        ' images are.
        If Not Me.listeQuerlattung Is Nothing AndAlso Me.listeQuerlattung.Count > 0 Then

            ' Unlike the construction list, battens are drawn without checking the roof's display
            ' flag.
            For i As Integer = 0 To Me.listeQuerlattung.Count - 1

                If Not Me.listeQuerlattung(i).Image Is Nothing Then

                    p_Graphic.DrawImageUnscaled(Me.listeQuerlattung(i).Image, _
                                                New Point(CInt(Me.listeQuerlattung(i).Location.X + p_OffsetX), _
                                                          CInt(Me.listeQuerlattung(i).Location.Y + p_OffsetY)))

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Draws straight onto the panel's window handle outside a paint event, so the next repaint
    ''' overwrites it. The roof picture is copied first, shifted by the negative of the picture box
    ''' location so it lines up, which also erases earlier highlights.
    ''' </summary>
    Public Sub DrawSelectedDachkonstruktionSpur(ByVal offsetX As Single, ByVal offsetY As Single)

        Dim x As Integer
        Dim x_Rechteck As RectangleF
        Dim x_Region As Region

        Try

            System.Drawing.Graphics.FromHwnd(Me.Handle).DrawImageUnscaled(Me.parentRoof.RoofElemente1.pictureBoxRoof.Image, _
                                New Point(-Me.parentRoof.RoofElemente1.pictureBoxRoof.Location.X, -Me.parentRoof.RoofElemente1.pictureBoxRoof.Location.Y))

            For x = 0 To Me.ListeDachkonstruktion.Count - 1

                If Me.ListeDachkonstruktion(x).Selected Then

                    ' The highlight covers the element's Location and Groesse, and is passed to
                    ' DrawSelectedRegion together with the offsets.
                    x_Rechteck = New RectangleF(Me.ListeDachkonstruktion(x).Location, _
                                                Me.ListeDachkonstruktion(x).Groesse)
                    x_Region = New Region(x_Rechteck)

                    Me.DrawSelectedRegion(x_Region, offsetX, offsetY)

                End If
            Next

        Catch ex As Exception

            MessageBox.Show("Fehler in DrawSelectedDachkonstruktionSpur: " & ex.Message & vbCrLf & ex.StackTrace)

        End Try


    End Sub

    ''' <summary>
    ''' gibt die Anzahl der markierten Dachkonstruktionen zurück
    ''' </summary>
    ''' <returns></returns>
    Public Function getAnzahlSelectedDachkonsturktionen() As Integer

        ' A missing list counts as zero selected elements.
        If Not ListeDachkonstruktion Is Nothing Then

            Dim intSpAnz As Integer = 0

            For Each x_Dachkonstruktion As Dachkonstruktion In ListeDachkonstruktion

                If x_Dachkonstruktion.Selected Then

                    intSpAnz += 1
                End If
            Next

            Return intSpAnz
        Else

            Return 0
        End If

    End Function

    ''' <summary>
    ''' Passes True for the module under the mouse, meaning increase. Refresh repaints at once,
    ''' while SetDachkonstruktion only calls Invalidate.
    ''' </summary>
    Private Sub BallastErhoehenItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        RaiseEvent BallastierungAendern(Me.m_ModulUnterMaus, True)
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Same as the increase handler, but passes False to decrease the ballast.
    ''' </summary>
    Private Sub BallastVerringernItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        RaiseEvent BallastierungAendern(Me.m_ModulUnterMaus, False)
        Me.Refresh()

    End Sub

#End Region 'Methods

#Region "Properties"


    ''' <summary>
    ''' definiert den Überstand des (Klick-) Schienensystems über die Module
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SchienenUeberstand_mm() As Integer
        Get
            ' There is no setter; the value changes only through the backing field.
            Return Me.m_SchienenUeberstand_mm
        End Get
    End Property

#End Region 'Properties

End Class
