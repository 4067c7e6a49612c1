' Computes the roof's GDI+ regions for the drawing panel: the valid area, the occupied "free"
' area, border bands and the selection or load overlays. UpdateRegion is the entry point: it
' derives m_RandRegion, m_RoofRegionValid and UnvalidRegion from m_RoofRegion and m_Points, then
' fills m_RoofRegionFree either directly or through UpdateFreeRegion. The Get…Free… functions
' start from a base region and union in the PV module and obstacle regions. Some of them keep only
' items lying wholly inside m_RoofRegionValid, tested by IsModulOnRoof and IsRegionOnRoof. Each
' builder returns a new Region built from GetRegionData copies, so the base fields are not
' changed.
Imports System.Reflection
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.HelperClass
Imports Galnelio.Helper
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "private Properties"
#End Region
#Region "public Properties"
#End Region

#Region "Besondere Regions"


    ''' <summary>
    ''' Die freie Roof Region in Bildschirmmass!!!
    ''' </summary>
    Private Function GetRegionFreeReal() As Region
        Dim returnValue As Region = New Region()
        ' The valid region is copied before the unions, so the region that GetRegionValidReal
        ' returns is not changed by them.
        Dim rgValid As Region = GetRegionValidReal(0, False)
        returnValue = New Region(rgValid.GetRegionData)
        Dim modulBody As Region = New Region()

        'Regionen, die NICHT freigelassen werren dürfen.
        For m As Integer = 0 To m_ListePVModule.Count - 1 Step 1
            modulBody = Me.GetRegionFromModulBody(m_ListePVModule.Item(m), m_ListePVModule.Item(m).sizeInMM, 0, False)
            returnValue.Union(modulBody)
        Next
        modulBody.Dispose()
        modulBody = Nothing

        For k As Integer = 0 To Me.m_ListeStoerObjekte.Count - 1 Step 1
            returnValue.Union(m_ListeStoerObjekte.Item(k).GetRealRegion(0.0F, 0.0F))
        Next

        ' The module-swap menu entry is shown only while at least one PV module exists.
        If Me.m_ListePVModule Is Nothing OrElse m_ListePVModule.Count <= 0 Then
            Me.SetMenuItemVisible(BaseLanguage.GetString("mnuModultausch"), False)
        Else
            Me.SetMenuItemVisible(BaseLanguage.GetString("mnuModultausch"), True)
        End If

        Return returnValue
    End Function


    Private Function GetRegionUnselectedFreeRealInclusiveRand() As Region
        Dim rgReturn As Region = Nothing

        Dim rgUnvalid As Region
        ' The base here is the invalid area, so the result is that area plus the on-roof modules
        ' and obstacles.
        rgUnvalid = GetUnvalidRegionReal
        rgReturn = New Region(rgUnvalid.GetRegionData)

        For m As Integer = 0 To Me.m_ListePVModule.Count - 1 Step 1
            ' A module that is only partly on m_RoofRegionValid is skipped and adds nothing to the
            ' result.
            If Not IsModulOnRoof(Me.m_ListePVModule.Item(m), Me.m_RoofRegionValid) Then
                Continue For
            End If
            rgReturn.Union(Me.GetRegionFromModulBody(Me.m_ListePVModule.Item(m), Me.m_ListePVModule.Item(m).sizeInMM, 0, False))
        Next

        For k As Integer = 0 To Me.m_ListeStoerObjekte.Count - 1 Step 1
            If Not IsRegionOnRoof(Me.m_ListeStoerObjekte.Item(k).GetRealRegion(0.0F, 0.0F), Me.m_RoofRegionValid) Then
                Continue For
            End If
            rgReturn.Union(Me.m_ListeStoerObjekte.Item(k).GetRealRegion(0.0F, 0.0F))
        Next

        Return rgReturn
    End Function
#End Region
#Region "Funktionen für die Flächennutzung"
    ''' <summary>
    ''' Die freie Roof Region in Bildschirmmass!!!
    ''' </summary>
    Private Function GetRegionUnselectedFreeVirtual() As Region
        Dim returnValue As Region = Nothing

        'Regionen, die NICHT freigelassen werren dürfen.

        Dim rgFreeArea As Region
        returnValue = New Region()
        ' The base rectangle starts at the roof's left and top millimetre values. Its width is the
        ' panel Width minus Left, and its height is the roof bottom minus the roof top.
        Dim p As RectangleF = New RectangleF(Me.m_RoofLeft_mm, Me.m_RoofTop_mm, Me.Width - Me.Left, m_RoofBottom_mm - m_RoofTop_mm)
        rgFreeArea = New Region(p)
        returnValue = New Region(rgFreeArea.GetRegionData)

        For m As Integer = 0 To Me.m_ListePVModule.Count - 1 Step 1
            If Not IsModulOnRoof(Me.m_ListePVModule.Item(m), Me.m_RoofRegionValid) Then
                Continue For
            End If
            returnValue.Union(Me.GetRegionFromModulBody(Me.m_ListePVModule.Item(m), Me.m_ListePVModule.Item(m).sizeInMM, 0, False))
        Next

        For k As Integer = 0 To Me.m_ListeStoerObjekte.Count - 1 Step 1
            If Not IsRegionOnRoof(Me.m_ListeStoerObjekte.Item(k).GetRealRegion(0.0F, 0.0F), Me.m_RoofRegionValid) Then
                Continue For
            End If
            returnValue.Union(Me.m_ListeStoerObjekte.Item(k).GetRealRegion(0.0F, 0.0F))
        Next

        Return returnValue
    End Function
#End Region
#Region "Funktionen für die Neigungsberechnung"


    ''' <summary>
    ''' Die freie Roof Region in Bildschirmmass!!!
    ''' </summary>
    Private Function GetRegionUnselectedFreeReal() As Region
        Dim returnValue As Region = Nothing

        'Regionen, die NICHT freigelassen werren dürfen.

        Dim rgFreeArea As Region
        ' Same loops as GetRegionUnselectedFreeVirtual, but the base is the valid roof area rather
        ' than the rectangle.
        rgFreeArea = GetRegionValidReal(0, False)
        returnValue = New Region(rgFreeArea.GetRegionData)

        For m As Integer = 0 To Me.m_ListePVModule.Count - 1 Step 1
            If Not IsModulOnRoof(Me.m_ListePVModule.Item(m), Me.m_RoofRegionValid) Then
                Continue For
            End If

            'möglichkeit der Optimierung.

            returnValue.Union(Me.GetRegionFromModulBody(Me.m_ListePVModule.Item(m), Me.m_ListePVModule.Item(m).sizeInMM, 0, False))
        Next

        For k As Integer = 0 To Me.m_ListeStoerObjekte.Count - 1 Step 1
            If Not IsRegionOnRoof(Me.m_ListeStoerObjekte.Item(k).GetRealRegion(0.0F, 0.0F), Me.m_RoofRegionValid) Then
                Continue For
            End If
            returnValue.Union(Me.m_ListeStoerObjekte.Item(k).GetRealRegion(0.0F, 0.0F))
        Next

        Return returnValue

    End Function
#End Region

    ''' <summary>
    ''' Die freie Roof Region in der Mauer in der Original groesse. Nur als Rand
    ''' </summary>
    ''' <param name="region">Die Region, von der der Rand bestimmt werden soll.</param>
    Private Function GetRandRegion(ByVal region As Region) As Region
        ' All four numeric arguments of the four-value overload get the same value,
        ' Globals.mmFactor times ScaleFactor.
        Dim returnValue As Region = Me.GetRandRegion(region, CSng(Globals.mmFactor * Me.ScaleFactor), CSng(Globals.mmFactor * Me.ScaleFactor), CSng(Globals.mmFactor * Me.ScaleFactor), CSng(Globals.mmFactor * Me.ScaleFactor))

        Return returnValue
    End Function


    ''' <summary>
    ''' Die Freie region mit reduziertem Rand in der Mauer in der Origialgoesse transformiert.
    ''' </summary>
    Private Function GetRandRegionSpezial(ByVal region As Region) As Region
        Dim returnValue As Region

        ' Arguments one and three are scaled by 0.6 and arguments two and four by 1.0. If mmFactor
        ' times ScaleFactor is 10, the overload gets 6, 10, 6, 10.
        returnValue = Me.GetRandRegion(region, CSng(Globals.mmFactor * 0.6 * Me.ScaleFactor), CSng(Globals.mmFactor * 1.0F * Me.ScaleFactor), CSng(Globals.mmFactor * 0.6 * Me.ScaleFactor), CSng(Globals.mmFactor * 1.0F * Me.ScaleFactor))

        Return returnValue
    End Function

    ''' <summary>
    ''' Region für die Anzeige der Belastung zur Berechnung bei Flachdächern.
    ''' </summary>
    Public Function GetBelastungFlachdach(ByVal region As Region, ByVal p_breite_mm As Decimal, ByVal p_hoehe_mm As Decimal) As Region
        Dim returnValue As Region

        'Abwandeln auf die Pos des Daches.
        Dim scrollWert_left As Point = Me.parentRoof.RoofFrame.AutoScrollPosition
        ' WinForms reports AutoScrollPosition as negative offsets, so negating them gives the
        ' visible top-left. X comes from RoofFrame and Y from parentRoof.
        Dim scrollWert_Roof As Point = Me.parentRoof.AutoScrollPosition
        Dim posViewPort As Point = New Point(-scrollWert_left.X, -scrollWert_Roof.Y)
        Dim rectViewPort As Rectangle = New Rectangle(posViewPort, Me.parentRoof.RoofFrame.ClientRectangle.Size)
        ' The result is clipped to the visible viewport, sized to RoofFrame's client area.
        returnValue = New Region(rectViewPort)

        ' The millimetre sizes are divided by 10 and then rounded by CInt, which uses banker's
        ' rounding on Decimal. A width of 1250 gives 125 and a height of 1255 gives 126, each then
        ' multiplied by mmFactor and ScaleFactor.
        returnValue.Intersect(Me.GetRandRegion(region, CSng(((CInt(p_breite_mm / 10) * Globals.mmFactor * Me.ScaleFactor))) _
                                                     , CSng(((CInt(p_breite_mm / 10) * Globals.mmFactor * Me.ScaleFactor))) _
                                                     , CSng(((CInt(p_hoehe_mm / 10) * Globals.mmFactor * Me.ScaleFactor))) _
                                                     , CSng(((CInt(p_hoehe_mm / 10) * Globals.mmFactor * Me.ScaleFactor)))))

        ' The region is moved by RoofFrame's scroll offset into that control's client coordinates.
        returnValue.Translate(Me.parentRoof.RoofFrame.AutoScrollPosition.X, Me.parentRoof.RoofFrame.AutoScrollPosition.Y)

        Return returnValue
    End Function

    ''' <summary>
    ''' Die Region für zuviel und zu wenig Module.
    ''' </summary>
    Public Sub UpdateFreeRegion()
        'Die Region liegt in der Moduleenfläche.

        If Me.m_RoofRegionValid Is Nothing Then
            ' With no valid region yet, m_RoofRegionFree keeps its previous value.
            Return
        End If
        ' The free region starts as a copy of the valid region and then absorbs every module and
        ' obstacle, with no on-roof filter.
        Me.m_RoofRegionFree = New Region(Me.m_RoofRegionValid.GetRegionData)

        'Die optimale region aller Module und alle störobjekte.
        For m As Integer = 0 To Me.m_ListePVModule.Count - 1
            ' Each module contributes its expanded region, sized from sizeInMM and
            ' GrundMoniereung, via AddRegionModul.
            Me.m_RoofRegionFree.Union(Me.AddRegionModul(Me.GetAusgepraegteRegionModul(Me.m_ListePVModule(m)), Me.m_ListePVModule(m).sizeInMM, Me.GrundMoniereung, False))

        Next
        For s As Integer = 0 To m_ListeStoerObjekte.Count - 1
            ' Obstacles use GetRegion(0, 0) here, whereas the builders above use GetRealRegion.
            Me.m_RoofRegionFree.Union(m_ListeStoerObjekte.Item(s).GetRegion(0, 0))

        Next
    End Sub


    ''' <summary>
    ''' Die Region aller Module aus Ihrer originalen Position.
    ''' </summary>
    Private Function GetAllModulRegion() As Region
        Dim returnValue As Region

        ' Both m_RoofRegionValid and m_RoofRegionFree must already be set, which UpdateRegion
        ' ensures. The result is the union of copies of the two.
        returnValue = New Region(Me.m_RoofRegionValid.GetRegionData)
        Dim modulRegion As Region

        modulRegion = New Region(Me.m_RoofRegionFree.GetRegionData)
        returnValue.Union(modulRegion)

        Return returnValue
    End Function
    ''' <summary>
    ''' Rebuilds the derived roof regions. Exceptions are caught and dropped, so a failure can leave
    ''' the fields only partly updated.
    ''' </summary>
    Public Sub UpdateRegion()
        Try
            Dim rgRoofInner As Region = Nothing

            If Me.m_Points Is Nothing Then
                Return
            End If

            If Me.m_Points IsNot Nothing Then
                ' An empty point array clears m_RoofRegion itself. The inner region is then empty,
                ' so the valid region becomes empty as well.
                If Me.m_Points.Length <= 0 Then
                    rgRoofInner = New Region()
                    rgRoofInner.MakeEmpty()
                    Me.m_RoofRegion.MakeEmpty()
                Else
                    ' With points present, the inner region comes from RemovePointsFromRegion
                    ' applied to the roof region.
                    rgRoofInner = RemovePointsFromRegion(Me.m_RoofRegion)

                End If

            End If

            If rgRoofInner IsNot Nothing Then
                Me.m_RandRegion = New Region(rgRoofInner.GetRegionData)

                ' The valid region is the roof region minus the border band in m_RandRegion. It
                ' must be set before UpdateFreeRegion, which copies it.
                Me.m_RoofRegionValid = New Region(Me.m_RoofRegion.GetRegionData)
                Dim rgUnvalid As Region = New Region(Me.m_RandRegion.GetRegionData)

                ' UnvalidRegion is only ever extended here with Union, so repeated calls keep
                ' adding to it.
                Me.UnvalidRegion.Union(rgUnvalid)
                Me.m_RoofRegionValid.Exclude(rgUnvalid)

                If Me.m_ListePVModule IsNot Nothing AndAlso Me.m_ListePVModule.Count > 0 Then

                    Try

                        UpdateFreeRegion()

                    Catch ex As Exception
                        Dim stop_ex As Exception = ex
                    End Try
                Else
                    ' With no modules, the free region is simply the valid region.
                    Me.m_RoofRegionFree = New Region(Me.m_RoofRegionValid.GetRegionData)

                End If
            End If

        Catch ex As Exception
            Dim stop_ex As Exception = ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only if the module's region lies entirely inside the given region, which must
    ''' not be Nothing.
    ''' </summary>
    Private Function IsModulOnRoof(ByVal modul As PVModul, ByVal region As Region) As Boolean
        Dim rgModul As Region
        Dim rgModulOriginal As Region
        rgModulOriginal = New Region(modul.Region.GetRegionData)

        rgModul = New Region(region.GetRegionData)
        rgModul.Intersect(rgModulOriginal)
        ' Removing the overlap from the module copy leaves the part outside the region. An empty
        ' remainder means the module is fully on the roof.
        rgModulOriginal.Exclude(rgModul)

        ' Region.IsEmpty needs a Graphics object, so a temporary one is created from the panel and
        ' disposed right after the check.
        Using g As Graphics = Me.CreateGraphics
            Return rgModulOriginal.IsEmpty(g)
        End Using
    End Function

    ''' <summary>
    ''' Same containment test as IsModulOnRoof, applied to any region. It is used for obstacles.
    ''' </summary>
    Private Function IsRegionOnRoof(ByVal p_zuPruefendeRegion As Region, ByVal region As Region) As Boolean
        Dim rgModul As Region
        Dim rgModulOriginal As Region
        rgModulOriginal = New Region(p_zuPruefendeRegion.GetRegionData)

        rgModul = New Region(region.GetRegionData)
        rgModul.Intersect(rgModulOriginal)
        rgModulOriginal.Exclude(rgModul)

        Using g As Graphics = Me.CreateGraphics
            Return rgModulOriginal.IsEmpty(g)
        End Using
    End Function

End Class
