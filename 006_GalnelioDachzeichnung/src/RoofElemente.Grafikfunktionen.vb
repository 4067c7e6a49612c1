Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.Drawing2D


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "InternalFunctions"

#Region "Regions"
    ''' <summary>
    ''' Return the graphic-path of the not selected Pv-Modules and the interfering Objects on Roof
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetGraphicsPathNichtSelectierterModuleUndStoerObjekte() As GraphicsPath
        Dim pathModule As GraphicsPath

        ' Winding fill makes overlapping module and obstacle outlines fill as one area instead of
        ' cancelling out where they overlap an even number of times.
        pathModule = New GraphicsPath(FillMode.Winding)

        If ListePVModule IsNot Nothing Then
            For i As Integer = 0 To ListePVModule.Count - 1
                If ListePVModule(i).Selected = False Then
                    ' Passing False keeps each module as its own figure instead of joining it to
                    ' the previous one.
                    pathModule.AddPath(ListePVModule(i).GetGraphicsPath, False)
                End If
            Next
        End If

        If ListeStoerObjekte IsNot Nothing Then
            For j As Integer = 0 To ListeStoerObjekte.Count - 1
                ' Obstacles are added with 0 as the third argument here, but with 50 in
                ' GetGraphicsPathVorhandenerObjekteAmDach.
                pathModule.AddPath(ListeStoerObjekte(j).GetGraphicsPath_mm(0, 0, 0), False)
            Next
        End If

        Return pathModule
    End Function

    ''' <summary>
    ''' Return the graphic-path of the Pv-Modules and the interfering Objects on Roof
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetGraphicsPathVorhandenerObjekteAmDach() As GraphicsPath
        Dim pathModule As GraphicsPath

        pathModule = New GraphicsPath(FillMode.Winding)

        If ListePVModule IsNot Nothing Then
            For i As Integer = 0 To ListePVModule.Count - 1

                pathModule.AddPath(ListePVModule(i).GetGraphicsPath, False)

            Next
        End If

        If ListeStoerObjekte IsNot Nothing Then
            For j As Integer = 0 To ListeStoerObjekte.Count - 1
                pathModule.AddPath(ListeStoerObjekte(j).GetGraphicsPath_mm(0, 0, 50), False)
            Next
        End If

        Return pathModule
    End Function

    ''' <summary>
    ''' Rückgabe des Offset für den zu verwendenen Path
    ''' <br/>
    ''' Der 50 Wert ist ein virtueller Offset-Rand vom Daten-Panel
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>not scaled</remarks>
    Private Function getOffsetGraphicsPathVorhandenerObjekteAmDach() As Int32
        ' At least 50, rounded to a whole number. For example, 600000 * 0.0001 = 60 gives 60, and
        ' any value below 500000 gives 50.
        Return CInt(Math.Round(Math.Max(Me.getOffsetGraphicsPathVorhandenerObjekteAmDach_mm * 0.0001, 50)))
    End Function

    ''' <summary>
    ''' Return the graphic-path of the selected Pv-Modules and move them with the spec.-Offset
    ''' </summary>
    ''' <returns></returns>
    Friend Function GetGraphicsPathSelectierteModuleMitAbweichenderPos(ByVal p_OffsetX_cm As Single, ByVal p_Offsety_cm As Single, ByVal p_skaliert As Boolean) As GraphicsPath

        Dim pathModule As GraphicsPath
        Dim newPos As PointF
        Dim newSize As SizeF
        Dim pmOnDach_corr As PVModul
        Dim LinksDifferenz_mm As Double
        Dim RechtsDifferenz_mm As Double
        Dim ObenDifferenz_mm As Double
        Dim UntenDifferenz_mm As Double

        pathModule = New GraphicsPath(FillMode.Winding)

        If ListePVModule IsNot Nothing Then
            ' These start at zero, so without a handler the modules are only moved by the offset
            ' and keep their size.
            LinksDifferenz_mm = 0
            RechtsDifferenz_mm = 0
            ObenDifferenz_mm = 0
            UntenDifferenz_mm = 0

            'ev. Elementgrösse Korrektur (mit der neuen Positionskorrektur der Element-Grösse fehlen rechts und unter allen Elementen ein paar mm)
            RaiseEvent OffsetVerblechung(LinksDifferenz_mm, RechtsDifferenz_mm, ObenDifferenz_mm, UntenDifferenz_mm)

            'Positionen anpassen bezogen auf die alten Positionen der Elemente
            For i As Integer = 0 To ListePVModule.Count - 1
                pmOnDach_corr = ListePVModule(i)

                'Element um die Offset hin schieben
                newPos = New PointF(pmOnDach_corr.Position_mm.X + (p_OffsetX_cm * 10), pmOnDach_corr.Position_mm.Y + (p_Offsety_cm * 10))
                ' The offset is in cm and the positions are in mm, so it is multiplied by 10: 2.5
                ' cm moves a module by 25 mm. The left and top differences then move the start
                ' point up and to the left.
                newPos = New PointF(CSng(newPos.X - LinksDifferenz_mm), CSng(newPos.Y - ObenDifferenz_mm))
                ' The size grows by both differences on each axis. A module 1000 mm wide with a
                ' left difference of 3 and a right difference of 2 becomes 1005 mm wide and starts
                ' 3 mm further left.
                newSize = New SizeF(CSng(pmOnDach_corr.sizeInMM.Width + LinksDifferenz_mm + RechtsDifferenz_mm), CSng(pmOnDach_corr.sizeInMM.Height + ObenDifferenz_mm + UntenDifferenz_mm))

                ' Every module is visited, but only selected ones go into the path. p_skaliert
                ' chooses between the two path builders.
                If p_skaliert Then
                    If pmOnDach_corr.Selected Then
                        pathModule.AddPath(pmOnDach_corr.GetGraphicPathPVModule(newPos, newSize), False)
                    End If
                Else
                    If pmOnDach_corr.Selected Then
                        pathModule.AddPath(pmOnDach_corr.GetGraphicsPath(newPos, newSize), False)
                    End If
                End If
            Next
        End If

        Return pathModule


    End Function

#End Region

#Region "Validierung"

    ''' <summary>
    ''' Überprüft, ob sich das Modul selbst oder eine Modulspalte auf dem Dach platzieren lässt.
    ''' Geometrische Form des Moduls oder der Modulspalte werden virtuell übergeben
    ''' </summary>
    ''' <param name="p_ModulfeldPasst">ist das Modulfeld (p_ModulSpaltemitPostionierung) auf dem Dach nicht platzierbar, wird das Resultat über den Parameter zurückgegeben</param>
    ''' <param name="p_ModulSpaltePasst">Wenn p_Modul selbst nicht auf das Dach passt, wird die Spalte unter dem Modul bestehend aus einem weiteren Modul überprüft. Andernfalls andere Rückgabe im Parameter p_ModulFeldPasst</param>
    ''' <returns>Ergebnis des Platzierungstests (auf das Dach passend)</returns>
    Public Function ModulPasst(ByVal p_ModulfeldPasst As Boolean, ByVal p_ModulSpaltePasst As Boolean, ByVal p_modul As Controls.PVModul, ByVal p_regionFreeVirtual As Region, ByVal p_regionRoof As Region) As Boolean
        ' The result comes only from IsModulOnRoofFreeReal, with both final flags set to False.
        Return Me.IsModulOnRoofFreeReal(p_modul, p_regionFreeVirtual, p_regionRoof, Me.CreateGraphics, False, False)
    End Function

    ''' <summary>
    ''' Prüft ob Groupierte Module noch auf das Dach passen - als unterstes linkes Element wird das angeklickte (p_regionFreeVirtual) an der Schmiege (p_regionRoof) platziert
    ''' </summary>
    Private Function passtGesamtesModulfeldAufsDach(ByVal p_gpVorhandenerObjekteAmDach As GraphicsPath, ByVal p_prognostiziertesModulfeld As GraphicsPath, ByVal p_outofroof As Region) As Boolean
        Dim passt As Boolean
        Dim modulfeldMitDach As Region

        modulfeldMitDach = New Region(p_prognostiziertesModulfeld)

        'Prüfung ob gesamtes Modulfeld passt
        passt = False
        ' This loop runs at most once. Exit While is an early exit, and each failed check leaves
        ' passt as False.
        While passt = False

            ' Any overlap with an existing module or obstacle fails the check before the
            ' out-of-roof test runs.
            If IsPathIntersectingObjects(Me.Graphics, p_gpVorhandenerObjekteAmDach, p_prognostiziertesModulfeld, True) Then


                Exit While
            End If

            'Mindestens 1 Element ausserhalb des Daches testen

            If IsRegionIntersectingRegion(modulfeldMitDach, p_outofroof) Then

                Exit While
            End If

            ' This is reached only when the area hits no existing object and does not touch the
            ' out-of-roof region.
            passt = True
            Exit While
        End While

        'Rückgabe
        Return passt
    End Function

    ''' <summary>
    ''' Prüft ob Gruppe von PV-Moduln auf das Dach passt - als unterstes linkes Element wird das angeklickte (p_regionFreeVirtual) an der Schmiege (p_regionRoof) platziert
    ''' </summary>
    Private Function passtGesamteSpalteAufsDach(ByVal p_gpVorhandenerObjekteAmDach As GraphicsPath, ByVal p_prognostiziertesModulSpalte As GraphicsPath, ByVal p_outofroof As Region) As Boolean
        Dim passt As Boolean
        Dim modulSpalteMitDach As Region

        modulSpalteMitDach = New Region(p_prognostiziertesModulSpalte)

        'Prüfung ob gesamte Modulspalte passt
        passt = False
        While passt = False

            If IsPathIntersectingObjects(Me.Graphics, p_gpVorhandenerObjekteAmDach, p_prognostiziertesModulSpalte, True) Then


                Exit While
            End If
            'Mindestens 1 Element ausserhalb des Daches testen

            If IsRegionIntersectingRegion(modulSpalteMitDach, p_outofroof) Then


                Exit While
            End If

            passt = True
            Exit While
        End While

        'Rückgabe
        Return passt
    End Function

    ''' <summary>
    ''' Überprüft, ob sich mindestestens ein Pixel der aktuellen Mauseposition ausserhalb des Daches befindet.
    ''' </summary>
    ''' <returns>false, wenn die Mauspositiion auf dem Dach liegt</returns>
    Private Function IsMousePositionOutOfRoof() As Boolean
        Dim p As PointF

        p = New PointF
        ' The mouse position goes from screen to client to physical coordinates before it is
        ' tested against the valid roof region.
        p = FromDisplayToPhysical(Me.PointToClient(Control.MousePosition))

        'Mouseposition überprüfen ob ausserhalb des Daches
        Return (Not Me.m_RoofRegionValid.IsVisible(p.X, p.Y))
    End Function

    ''' <summary>
    ''' Prüft ob der Punkt im gültigen Dachbereich liegt
    ''' </summary>
    ''' <param name="pt">Die zu prüfende Position</param>
    ''' <returns></returns>
    Public Function IsOnRoof(ByVal pt As PointF) As Boolean
        Return Me.m_RoofRegionValid.IsVisible(pt)
    End Function

    ''' <summary>
    ''' Ermittelt, ob die übergebene Region innerhalb des Daches liegt 
    ''' </summary>
    ''' <param name="reg">Die zu prüfende Dachregion</param>
    ''' <returns>True, wenn die Region innerhalb des Dachs liegt wie Boolean</returns>
    Public Function IsOnRoof(ByVal reg As Region) As Boolean
        Dim roofReg As Region
        Dim randReg As Region

        ' The regions are copied through GetRegionData so that Exclude does not change the stored
        ' roof and edge regions.
        roofReg = New Region(Me.m_RoofRegion.GetRegionData())
        randReg = New Region(Me.m_RandRegion.GetRegionData())
        roofReg.Exclude(randReg)

        Return IsRegionInRegion(reg, roofReg)
    End Function

    Public Function IsOnRoofReal(ByVal reg As Region) As Boolean
        Return IsRegionInRegion(reg, GetRegionValidReal(0D, False))
    End Function

    Private Function IsSparreOnRoof(ByVal rf As Rafter) As Boolean
        Dim rfRegion As Region
        Dim roofReg As Region
        Dim randReg As Region
        Dim sparreRect As RectangleF

        ' Only the position is converted from display to physical; the size is used as it is.
        sparreRect = New RectangleF(FromDisplayToPhysical(rf.Position_mm), rf.Size_mm)
        rfRegion = New Region(sparreRect)
        roofReg = New Region(Me.m_RoofRegion.GetRegionData())
        randReg = New Region(Me.m_RandRegion.GetRegionData())
        roofReg.Exclude(randReg)
        roofReg.Intersect(rfRegion)

        ' This is True as soon as any part of the rafter overlaps the roof without the edge. The
        ' rafter does not have to lie fully inside.
        Using g As System.Drawing.Graphics = Me.CreateGraphics
            Return Not roofReg.IsEmpty(g)
        End Using
    End Function

    Private Function IsPfetteOnRoof(ByVal rb As Roofbeam) As Boolean
        Dim rfRegion As Region
        Dim roofReg As Region
        Dim randReg As Region
        Dim rect As RectangleF

        rect = New RectangleF(FromDisplayToPhysical(rb.Position_mm), rb.Size_mm)
        rfRegion = New Region(rect)
        ' Unlike rafters, purlins are moved down by p_Offset before the overlap test.
        rfRegion.Translate(0, Me.p_Offset)
        roofReg = New Region(Me.m_RoofRegion.GetRegionData())
        randReg = New Region(Me.m_RandRegion.GetRegionData())
        roofReg.Exclude(randReg)
        roofReg.Intersect(rfRegion)

        Using g As System.Drawing.Graphics = Me.CreateGraphics
            Return Not roofReg.IsEmpty(g)
        End Using
    End Function

    ''' <summary>
    ''' Ermittelt, ob die erste Region innerhalb der zweiten befindet
    ''' </summary>
    ''' <param name="region1">Die zu prüfende Region</param>
    ''' <param name="region2">Die enthaltende Region</param>
    ''' <returns>True, wenn region1 innerhalb der region2 ist, sonst false</returns>
    Public Function IsRegionInRegion(ByVal region1 As Region, ByVal region2 As Region) As Boolean
        Dim regionToTest As Region
        Dim reg As Region

        ' A missing container region counts as not containing anything.
        If region2 Is Nothing Then Return False


        ' (Clone: a region rebuilt from GetRegionData keeps only its first rectangle under libgdiplus.)
        regionToTest = region2.Clone()

        reg = region1.Clone()
        ' libgdiplus rasterises a polygon region over its whole extent and refuses more than 262144 bytes
        ' (a roof of about 2 m² in mm): both regions are compared at a scale that fits (as in GetRegionOutOfRoof).
        AufRasterSkalieren(regionToTest, reg)
        ' region1 lies inside region2 exactly when region1 minus its overlap with region2 is
        ' empty. An empty region1 therefore always returns True.
        regionToTest.Intersect(reg)
        reg.Exclude(regionToTest)
        Return reg.IsEmpty(Me.Graphics)
    End Function

    ''' <summary>
    ''' Skaliert beide Flaechen in den Massstab (hoechstens 1, zurueckgegeben), in dem libgdiplus ihre gemeinsame
    ''' Ausdehnung noch rastert: es rastert eine Polygonflaeche ueber ihre ganze Ausdehnung und verweigert mehr als
    ''' 262144 Bytes (ein Dach von etwa 2 m² in mm).
    ''' </summary>
    Private Shared Function AufRasterSkalieren(ByVal p_Region1 As Region, ByVal p_Region2 As Region) As Single
        Using bild As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bild), m As New Matrix()
            Dim bounds As RectangleF = RectangleF.Union(p_Region1.GetBounds(g), p_Region2.GetBounds(g))
            Dim scale As Single = CSng(Math.Min(1.0, Math.Sqrt(2000000.0 / Math.Max(1.0, (bounds.Right - Math.Min(0, bounds.Left)) * (bounds.Bottom - Math.Min(0, bounds.Top))))))
            m.Scale(scale, scale)
            p_Region1.Transform(m)
            p_Region2.Transform(m)
            Return scale
        End Using
    End Function

    Private Function GetRegionOutOfRoof(ByVal roofRegion As Region) As Region
        Dim outOfRoof As Region
        Dim nRoofDrawingRectFrame As Rectangle

        ' ssDach is built from the control size only while it is Nothing. Later size changes do
        ' not update it.
        If Me.ssDach Is Nothing Then
            'nur einmal so, wenn kein Symbol-Dach-Blank
            nRoofDrawingRectFrame = New Rectangle(0, 0, Me.Width, Me.Height)

            Me.ssDach = New Region(nRoofDrawingRectFrame)
        End If

        ' The region is copied so that Exclude leaves the cached ssDach as it is.
        outOfRoof = New Region(Me.ssDach.GetRegionData())
        ' libgdiplus rasterises a polygon region over its whole extent and refuses more than 262144 bytes
        ' (a roof of about 2 m² in mm): the Exclude is done at a scale that fits, and its rectangles are
        ' handed back at full size as a rectangle region, which needs no raster.
        Dim roofScaled As Region = roofRegion.Clone()
        Dim result As New Region()
        result.MakeEmpty()
        Dim scale As Single = AufRasterSkalieren(outOfRoof, roofScaled)
        outOfRoof.Exclude(roofScaled)
        Using m As New Matrix()
            For Each r As RectangleF In outOfRoof.GetRegionScans(m)
                result.Union(New RectangleF(r.X / scale, r.Y / scale, r.Width / scale, r.Height / scale))
            Next
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Liefert den Bereich ausserhalb des Daches für das echte System zurück
    ''' </summary>
    Private Function GetRegionOutOfRoofReal(ByVal roofRegion As Region) As Region
        Dim outOfRoof As Region
        Dim regRoofFrame As Region
        Dim nRoofDrawingRectFrame As Rectangle

        ' The control size is divided by cmProportionFaktor and multiplied by 10. With Width 801,
        ' Height 600 and a factor of 2, the frame is 4000 wide and 3000 high, and it starts at x =
        ' 1.
        nRoofDrawingRectFrame = New Rectangle(1, 0, (Me.Width - 1) / (Me.ScaleFactor) * 10, Me.Height / (Me.ScaleFactor) * 10)


        regRoofFrame = New Region(nRoofDrawingRectFrame)

        ' A new frame region is made on every call, so excluding the roof here changes no shared
        ' object.
        outOfRoof = regRoofFrame
        outOfRoof.Exclude(roofRegion)
        Return outOfRoof
    End Function

    Public Function GetRegionOutOfRoofRealOhneRand() As Region

        ' The valid real region is subtracted from the control-sized frame, not from the frame
        ' built in GetRegionOutOfRoofReal.
        Return GetRegionOutOfRoof(GetRegionValidReal(-1D, True))
    End Function

    ''' <summary>
    ''' Liefert die Region des Dachpolygons.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetRegionRoof() As Region
        Dim Rgn As Region
        Dim gp As GraphicsPath

        Rgn = New Region()
        ' New Region() is infinite, so it has to be made empty when there is no roof polygon.
        If Me.m_Points Is Nothing OrElse Me.m_Points.Length = 0 Then

            Rgn.MakeEmpty()
        Else

            gp = New GraphicsPath()
            gp.AddPolygon(Me.m_Points)


            Rgn = New Region(gp)
        End If

        Return Rgn
    End Function


    'Dachregion ohne den Rand
    Private Function GetRegionValid() As Region
        Dim reg As Region
        Dim randReg As Region

        ' Copies are used so that excluding the edge does not change RoofRegion itself.
        reg = New Region(Me.RoofRegion.GetRegionData())
        randReg = New Region(Me.RandRegion.GetRegionData())
        reg.Exclude(randReg)
        Return reg


    End Function


#End Region
#End Region

End Class
