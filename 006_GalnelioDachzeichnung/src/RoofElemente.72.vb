' Lets the user switch a module grid on and off around one PV module and paints that grid over the
' roof drawing. ModulRaster takes a given module or the first marked one and copies its position,
' data and size into m_ModulRasterBasisModul. It also sets m_ModulRasterAktiv, swaps menu items
' and raises ModulRasterChanged, and stopping reverses this. repositionModulRasterBasisModul moves
' the anchor, and DrawModulRaster reads it on every paint, so nothing is drawn until ModulRaster
' has set one. Grid geometry stays in millimetres and becomes pixels only when drawn.
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Galnelio.Interface
Imports Galnelio.Helper
Imports Galnelio.Sprache
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Events"
#End Region

#Region "Membervariables"

#End Region

    ''' <summary>
    ''' No module is passed, so ModulRaster anchors the grid on the first marked module, or does
    ''' nothing if none is marked.
    ''' </summary>
    Private Sub rasterAktivierenItem_Click(sender As Object, e As EventArgs)
        Dim daten As Data.Dachzeichnung = New Data.Dachzeichnung()
        Me.ModulRaster(daten)

    End Sub

    Private Sub modulhinzufuegenRaster_click(sender As Object, e As EventArgs)
        ' m_lastMousPosition is in screen coordinates, and PointToClient turns it into panelDraw
        ' coordinates before the module is placed.
        Me.addModulAtPosition(Me.panelDraw.PointToClient(Me.m_lastMousPosition))
    End Sub

#Region "Modulraster einrichten"
    Public Sub ModulRaster(p_datendachzeichen As Data.Dachzeichnung, Optional p_stoppen As Boolean = False, Optional ByRef p_Modul As Controls.PVModul = Nothing)
        Dim i As Integer

        If p_stoppen Then
            ' Paints the roof background straight onto the panel, wiping the drawn grid at once.
            ' The position negates AutoScrollPosition, which WinForms reports as negative when
            ' scrolled.
            Me.panelDraw.CreateGraphics().DrawImage(Me.parentRoof.RoofFrame.BackgroundImage, New Point(-Me.parentRoof.RoofFrame.AutoScrollPosition.X, -Me.parentRoof.RoofFrame.AutoScrollPosition.Y))
            Me.m_ModulRasterAktiv = False
            Me.SetMenuItemVisible("MENU_ITEM_3180", False, Nothing)
            Me.SetMenuItemVisible("MENU_ITEM_3036", True, Nothing)
            Me.SetMenuItemVisible("MENU_ITEM_17040", True, Nothing)

            Me.parentRoof.displayModulhinzufuegen_Click()
            Me.unMarkAllPoints()
            Me.Refresh()

            RaiseEvent ModulRasterChanged(Me, New EventArgs(), False)

        Else
            If p_Modul Is Nothing Then
                If Me.getSelectedPVModule().Count > 0 Then
                    ' The first marked entry becomes the anchor through a recursive call that
                    ' takes the branch with a module. Exit Sub keeps this outer call from running
                    ' the anchor code with p_Modul still Nothing.
                    For i = 0 To Me.m_ListePVModule.Count - 1
                        If Me.m_ListePVModule(i).istMarkiert Then
                            Me.ModulRaster(Nothing, False, Me.m_ListePVModule(i))
                            Me.SetMenuItemVisible("MENU_ITEM_3036", False, Nothing)
                            Me.SetMenuItemVisible("MENU_ITEM_3180", True, Nothing)
                            Exit Sub
                        End If
                    Next
                Else
                    ' Nothing is selected, so the grid stays off and no event is raised.
                    Exit Sub
                End If
            Else
                Me.panelDraw.CreateGraphics().DrawImage(Me.parentRoof.RoofFrame.BackgroundImage, New Point(-Me.parentRoof.RoofFrame.AutoScrollPosition.X, -Me.parentRoof.RoofFrame.AutoScrollPosition.Y))
                Me.SetMenuItemVisible("MENU_ITEM_3036", False, Nothing)
                Me.SetMenuItemVisible("MENU_ITEM_3180", True, Nothing)
            End If

            ' A new PVModul takes the anchor's values, so moving the grid anchor changes this
            ' object and not the selected module's position.
            Me.m_ModulRasterBasisModul = New Controls.PVModul
            Me.m_ModulRasterBasisModul.positionInMM = p_Modul.positionInMM
            Me.m_ModulRasterBasisModul.Moduldaten = p_Modul.Moduldaten
            Me.m_ModulRasterBasisModul.sizeInMM = p_Modul.sizeInMM

            Me.SetMenuItemVisible("MENU_ITEM_3180", True, Nothing)
            Me.SetMenuItemVisible("MENU_ITEM_17040", False, Nothing)
            Me.m_ModulRasterAktiv = True

            Me.parentRoof.displayModulhinzufuegen_Click()
            Me.Refresh()

            RaiseEvent ModulRasterChanged(Me, New EventArgs(), True)
        End If

    End Sub
    Public Sub repositionModulRasterBasisModul(p_modulposition_mm As Point)

        ' Must follow ModulRaster, because before that m_ModulRasterBasisModul is Nothing and this
        ' line throws.
        Me.m_ModulRasterBasisModul.positionInMM = p_modulposition_mm
    End Sub

    Public Sub DrawModulRaster(ByRef p_Graphic As Graphics, Optional p_offsetX As Integer = 0, Optional p_offsetY As Integer = 0)
        Dim obere_Kante As Single
        Dim linke_Kante As Single
        Dim module_breite As Single
        Dim module_hoehe As Single

        If Me.m_ModulRasterBasisModul IsNot Nothing Then
            Dim OverlapArea_Moduls_mm As Size
            ' Handlers supply the spacing between modules in OverlapArea_Moduls_mm. If none sets
            ' it, it stays zero and the cells touch.
            RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, Me.m_ModulRasterBasisModul.Moduldaten, OverlapArea_Moduls_mm, -1)

            Dim zoomfaktor As Single = Me.ScaleFactor()

            ' The grid pitch is the module size plus the spacing, in millimetres.
            module_breite = Me.m_ModulRasterBasisModul.sizeInMM.Width + OverlapArea_Moduls_mm.Width
            module_hoehe = Me.m_ModulRasterBasisModul.sizeInMM.Height + OverlapArea_Moduls_mm.Height

            'Anzahl Module bis zum rechten und unteren Rand
            Dim anzahlRechts As Integer = CInt(Ceiling((Me.m_RoofRight_mm - Me.getGapRight * 10 - (Me.m_ModulRasterBasisModul.positionInMM.X + module_breite) + Me.m_ModulRasterBasisModul.Size.Width) / module_breite))
            Dim anzahlUnten As Integer = CInt(Ceiling((Me.m_RoofBottom_mm - Me.getGapBottom * 10 - (Me.m_ModulRasterBasisModul.positionInMM.Y + module_hoehe) + Me.m_ModulRasterBasisModul.Size.Height) / module_hoehe))

            'OFFSET aktuell Raster
            Dim rasterBubbleX As Integer = CInt(Ceiling((Me.m_ModulRasterBasisModul.positionInMM.X - (Me.m_RoofLeft_mm + Me.getGapLeft * 10)) / module_breite))
            ' Ceiling makes the first column and row start at or beyond the left and top gap edge.
            ' Example: left edge 0, gap 2, anchor X 3000 and pitch 1700 give Ceiling(2980 / 1700)
            ' = 2, so pxX is -400.
            Dim rasterBubbleY As Integer = CInt(Ceiling((Me.m_ModulRasterBasisModul.positionInMM.Y - (Me.m_RoofTop_mm + Me.getGapTop * 10)) / module_hoehe))

            'In x (linke kante) startpunkt gehen nach links aufzaehlen
            Dim pxX As Single = Me.m_ModulRasterBasisModul.positionInMM.X - rasterBubbleX * module_breite

            'In y (obere kante) startpunkt gehen nach oben aufzaehlen
            Dim pxY As Single = Me.m_ModulRasterBasisModul.positionInMM.Y - rasterBubbleY * module_hoehe

            Dim pxXEnde As Single = Me.m_ModulRasterBasisModul.positionInMM.X + anzahlRechts * module_breite
            Dim pxYEnde As Single = Me.m_ModulRasterBasisModul.positionInMM.Y + anzahlUnten * module_hoehe

            ' A Single loop includes its end value when the steps land on it exactly, so the
            ' anchor's column and row are always drawn.
            For linke_Kante = pxX To pxXEnde Step module_breite
                For obere_Kante = pxY To pxYEnde Step module_hoehe

                    ' Converts millimetres to pixels with the zoom factor divided by 10, then adds
                    ' the current drawing offset and half the line width.
                    Dim punktModul As New Point(CInt(linke_Kante * zoomfaktor / 10 + Me.m_OffsetXTemp_cm + Me.getLinienbreite / 2), CInt(obere_Kante * zoomfaktor / 10 + Me.m_OffsetYTemp_cm + Me.getLinienbreite / 2))
                    ' Cells use the module size without the spacing, so the gaps between them stay
                    ' visible.
                    Dim modulGroesse As New Size(CInt(Me.m_ModulRasterBasisModul.sizeInMM.Width * zoomfaktor / 10), CInt(Me.m_ModulRasterBasisModul.sizeInMM.Height * zoomfaktor / 10))
                    Dim loopableBoarder As New Rectangle(punktModul, modulGroesse)

                    Dim regionModul As New Region(loopableBoarder)
                    ' Copying through GetRegionData lets Translate shift only the copy by the
                    ' caller's offset.
                    Dim regionRaster As New Region(regionModul.GetRegionData())
                    regionRaster.Translate(p_offsetX, p_offsetY)

                    Dim farbeHintergrund As Color = Color.FromArgb(40, Color.Blue)
                    Dim farbeSchraffur As Color = Color.FromArgb(240, Color.DarkBlue)
                    Dim schraffur As New HatchBrush(HatchStyle.LightUpwardDiagonal, farbeSchraffur, farbeHintergrund)
                    Dim rahmen As New SolidBrush(Color.Black)

                    p_Graphic.FillRegion(schraffur, regionRaster)
                    ' The black border from getRandRegion is filled after the hatch, so it lies on
                    ' top of it.
                    p_Graphic.FillRegion(rahmen, Me.getRandRegion(regionRaster, 1.5F, 1.5F, 1.5F, 1.5F))
                Next
            Next
        End If
    End Sub

#End Region

End Class
