Imports System.Runtime.CompilerServices
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Properties"

#Region "Controls"

#End Region

#Region "Enums"

#End Region

#Region "Structures"
#End Region

#End Region

#Region "Methods"

#Region "Public Methods"

    ''' <summary>
    '''  wenn Modul auf dachM keine freie Fläche hat, gibt False zurück. sonst True
    ''' </summary>
    ''' <param name="regionFreeVitual">regionFree Virtual muss vor dem Aufruf dieser Funktion mit der Submethode CalculateRegionsRelative erzeugt worden sein. Diese Funktion wird so oft aufgerufen, dass ein mehrmaliges Berechnen der regionFree eine inakzeptable Rechenzeit benötigt.</param>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Overloads Function IsModulOnRoofFreeReal(ByVal modul As Controls.PVModul _
                                                     , ByRef regionFreeVitual As Region _
                                                     , ByRef regionRoof As Region _
                                                     , Optional ByRef g As Graphics = Nothing _
                                                     , Optional ByVal OhneRechtsAbstand As Boolean = False _
                                                     , Optional ByVal OhneUntenAbstand As Boolean = False _
                                                     ) As Boolean
        ' ist auf der Dachfläche noch freie Fläche vorhanden? wenn ja und nur wenn ja, darf sich ein neues Modul auf DachM befinden
        Dim regionModul As Region
        Dim regionFree As Region
        Dim hasRight As Boolean
        Dim hasOn As Boolean
        Dim modulRect As Rectangle

        ' The bare module without any spacing must lie completely inside the roof. Otherwise no
        ' arrangement of spacings can help, so the free area is not checked at all.
        Using regionBare As Region = Me.GetModulRealRegionOnRoof(modul.locationInMM, modul.sizeInMM, New Size(), True)
            If Not Me.IsRegionInRegion(regionBare, regionRoof) Then
                Return False
            End If
        End Using

        ' With both flags set, no spacing is added. With one flag set, only the other spacing is
        ' added: the bottom spacing to the height, or the right spacing to the width.
        If OhneRechtsAbstand And OhneUntenAbstand Then
            regionModul = modul.getRegionRealOnRoof().Clone()
        ElseIf OhneRechtsAbstand Then
            modulRect = New Rectangle(modul.locationInMM, New Size(modul.sizeInMM.Width, modul.sizeInMM.Height + modul.modulAbstandInMM.Height))
            regionModul = New Region(modulRect)
        ElseIf OhneUntenAbstand Then
            modulRect = New Rectangle(modul.locationInMM, New Size(modul.sizeInMM.Width + modul.modulAbstandInMM.Width, modul.sizeInMM.Height))
            regionModul = New Region(modulRect)
        Else
            ' With the last argument False, both spacings become the larger of the two. For
            ' example, spacing 20 x 30 mm grows the rectangle by 30 mm to the right and 30 mm
            ' downwards.
            regionModul = Me.GetModulRealRegionOnRoof(modul.locationInMM, modul.sizeInMM, modul.modulAbstandInMM, False)
        End If

        ' This works on a copy, so the caller's free region stays unchanged and can be reused for
        ' the next module and the recursive calls.
        ' (Clone: a region rebuilt from GetRegionData keeps only its first rectangle under libgdiplus.)
        regionFree = regionFreeVitual.Clone()
        ' What remains is the part of the module area outside the free area. It is empty only when
        ' the module with its spacing lies fully on free area.
        regionModul.Exclude(regionFree)
        regionFree.Dispose()
        regionFree = Nothing
        ' g is passed ByRef, so the recursive calls below reuse the same Graphics and the caller
        ' gets it back.
        If g Is Nothing Then
            g = Me.Graphics
        End If

        ' so lange das aktuelle Modul an eine freie Stelle gesetzt wird, ist das OK.
        ' nur wenn auf der Dachfläche keine freie Stelle zu finden ist, muss geprüft werden, ob das Modul evt. den unteren Modulabstand verletzt oder auf einem benachbarten Controls liegt
        If regionModul.IsEmpty(g) Then
            regionModul.Dispose()
            regionModul = Nothing
            Return True
        End If
        regionModul.Dispose()
        regionModul = Nothing

        ' auf diesem Dach existiert keine freie Fläche mehr
        If OhneRechtsAbstand Or OhneUntenAbstand Then Return False

        '  bei ohneRechtsAbstand und ohneObenABstand muss das Modul aber selbst oben und rechts an dachM ausgerichtet sein. das rechte und obere Nachbarmodul darf nicht zu nahe kommen, da sich ja sonst ihre Abstände überlappen.
        ' das wird mit den beiden Funktionen HasModulRight und HasModulOn geprüft.
        hasRight = Me.HasModulRight(New Rectangle(modul.locationInMM, modul.sizeInMM), True)
        hasOn = Me.HasModulOn(New Rectangle(modul.locationInMM, modul.sizeInMM))

        ' Each recursive call sets at least one flag. Such a call returns at the flag check above
        ' instead of recursing again, so the depth is at most one. With no neighbour to the right
        ' or above, first the bottom spacing is dropped, then the right one, then both.
        If Not hasRight And Not hasOn Then
            ' jetzt müssen wir noch die Situation des unteren Modulabstands verändern. Wenn ja, dann gibt es evt. doch noch freie Flächen wenn man nämlich den unteren Abstand kleiner wählt
            ' den rechte Modulabstand setzen wir bei, da dort das rechte Nachbarmodul selbst die freie Fläche des regionFreeUntenVeraendert beeinflusst
            If IsModulOnRoofFreeReal(modul, regionFreeVitual, regionRoof, g, False, True) Then Return True
            ' das gleiche wenn der rechte Abstand kleiner ist. Hier hilft es, den unteren Modulabstand zu vergrößern
            If IsModulOnRoofFreeReal(modul, regionFreeVitual, regionRoof, g, True, False) Then Return True
            If IsModulOnRoofFreeReal(modul, regionFreeVitual, regionRoof, g, True, True) Then Return True
            Return False
        End If

        ' With a neighbour to the right, only dropping the bottom spacing is tried. With
        ' neighbours both to the right and above, no variant is tried.
        If hasRight Then
            If hasOn Then Return False
            Return IsModulOnRoofFreeReal(modul, regionFreeVitual, regionRoof, g, False, True)
        End If

        ' Only a neighbour above remains, so the right spacing is dropped.
        Return IsModulOnRoofFreeReal(modul, regionFreeVitual, regionRoof, g, True, False)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function IsRegionOnRoofUnselectedFreeReal(ByVal reg As Region) As Boolean
        Dim tmp As Region
        ' reg Xor (free ∩ reg) leaves reg minus the free area. The passed region is changed in
        ' place to its part outside the free area.
        tmp = New Region(Me.RegionFreeUnselect.GetRegionData)
        tmp.Intersect(reg)
        reg.Xor(tmp)
        tmp.Dispose()
        tmp = Nothing
        Return reg.IsEmpty(Me.Graphics)

    End Function

    ''' <summary>
    ''' pprüft, ob das modul, das auf DachZ_neuschon ohne Verletzung des minimalen Modulabstands auf dieser Position liegt, Richtung DachZ_neugeschoben werden kann, ohne den unteren Modulabstand zu verletzen.
    ''' es wird nur die im Moment auf dachZ(!!_neu) freie Fläche verwendet.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Overloads Function IsModulOnRoofUnselectedFreeReal(ByVal modul As Controls.PVModul _
                                                        , ByRef regionUnselectedFreeVirtual As Region _
                                                        , ByRef regionRoof As Region _
                                                        , Optional ByRef g As Graphics = Nothing _
                                                        , Optional ByVal offsetX_cm As Single = 0 _
                                                        , Optional ByVal offsetY_cm As Single = 0 _
                                                        , Optional ByVal ohneRechtsAbstand As Boolean = False _
                                                        , Optional ByVal ohneUntenAbstand As Boolean = False _
                                                        ) As Boolean
        ' ist auf der Dachfläche noch freie Fläche vorhanden? wenn ja und nur wenn ja, darf sich ein neues Modul auf DachM befinden
        Dim regionModul As Region
        Dim regionFree As Region
        Dim modulRect As Rectangle
        Dim locationMM As Point
        Dim hasRight As Boolean
        Dim hasOn As Boolean

        ' Offsets are in cm and are turned into mm by multiplying by 10. CInt rounds half to even,
        ' so 1.25 cm gives 12.5 mm, which becomes 12.
        Using regionBare As Region = Me.GetModulRealRegionOnRoof(New Point(CInt(modul.locationInMM.X + offsetX_cm * 10), CInt(modul.locationInMM.Y + offsetY_cm * 10)), modul.sizeInMM, New Size(), True)
            If Not Me.IsRegionInRegion(regionBare, regionRoof) Then
                Return False
            End If
        End Using

        If ohneRechtsAbstand And ohneUntenAbstand Then
            modulRect = New Rectangle(New Point(CInt(modul.locationInMM.X + offsetX_cm * 10), CInt(modul.locationInMM.Y + offsetY_cm * 10)), modul.sizeInMM)
            regionModul = New Region(modulRect)
        ElseIf ohneRechtsAbstand Then
            modulRect = New Rectangle(New Point(CInt(modul.locationInMM.X + offsetX_cm * 10), CInt(modul.locationInMM.Y + offsetY_cm * 10)), _
                                      New Size(modul.sizeInMM.Width, modul.sizeInMM.Height + modul.modulAbstandInMM.Height))
            regionModul = New Region(modulRect)
        ElseIf ohneUntenAbstand Then
            modulRect = New Rectangle(New Point(CInt(modul.locationInMM.X + offsetX_cm * 10), CInt(modul.locationInMM.Y + offsetY_cm * 10)), _
                                      New Size(modul.sizeInMM.Width + modul.modulAbstandInMM.Width, modul.sizeInMM.Height))
            regionModul = New Region(modulRect)
        Else
            regionModul = Me.GetModulRealRegionOnRoof(New Point(CInt(modul.locationInMM.X + offsetX_cm * 10), CInt(modul.locationInMM.Y + offsetY_cm * 10)), modul.sizeInMM, modul.modulAbstandInMM, False)
        End If

        ' modul Xor (free ∩ modul) is the module area outside the free area. Intersecting a copy
        ' keeps the caller's region unchanged.
        regionFree = New Region(regionUnselectedFreeVirtual.GetRegionData)
        regionFree.Intersect(regionModul)
        regionModul.Xor(regionFree)
        regionFree.Dispose()
        regionFree = Nothing
        If g Is Nothing Then
            g = Me.Graphics
        End If

        ' so lange das aktuelle Modul an eine freie Stelle gesetzt wird, ist das OK.
        ' nur wenn auf der Dachfläche keine freie Stelle zu finden ist, muss geprüft werden, ob das Modul evt. den unteren Modulabstand verletzt oder auf einem benachbarten Controls liegt
        If regionModul.IsEmpty(g) Then
            regionModul.Dispose()
            regionModul = Nothing
            Return True
        End If
        regionModul.Dispose()
        regionModul = Nothing

        ' auf diesem Dach existiert keine freie Fläche mehr
        If ohneRechtsAbstand Or ohneUntenAbstand Then Return False

        '  bei ohneRechtsAbstand und ohneObenABstand muss das Modul aber selbst oben und rechts an dachM ausgerichtet sein. das rechte und obere Nachbarmodul darf nicht zu nahe kommen, da sich ja sonst ihre Abstände überlappen.
        ' das wird mit den beiden Funktionen HasModulRight und HasModulOn geprüft.
        locationMM = New Point(CInt(modul.locationInMM.X + offsetX_cm * 10), CInt(modul.locationInMM.Y + offsetY_cm * 10))
        hasRight = Me.HasModulRight(New Rectangle(locationMM, modul.sizeInMM), True)
        hasOn = Me.HasModulOn(New Rectangle(locationMM, modul.sizeInMM))

        ' In this overload only the two single-spacing variants are tried for a module without
        ' neighbours. The variant without both spacings is not tried.
        If Not hasRight And Not hasOn Then
            ' jetzt müssen wir noch die Situation des unteren Modulabstands verändern. Wenn ja, dann gibt es evt. doch noch freie Flächen wenn man nämlich den unteren Abstand kleiner wählt
            ' den rechte Modulabstand setzen wir bei, da dort das rechte Nachbarmodul selbst die freie Fläche des regionFreeUntenVeraendert beeinflusst
            Dim isOnRoofRightUnten As Boolean = IsModulOnRoofUnselectedFreeReal(modul, regionUnselectedFreeVirtual, regionRoof, g, offsetX_cm, offsetY_cm, False, True)
            If isOnRoofRightUnten Then Return True
            ' das gleiche wenn der rechte Abstand kleiner ist. Hier hilft es, den unteren Modulabstand zu vergrößern
            Dim isOnRoofLinksUnten As Boolean = IsModulOnRoofUnselectedFreeReal(modul, regionUnselectedFreeVirtual, regionRoof, g, offsetX_cm, offsetY_cm, True, False)
            If isOnRoofLinksUnten Then Return True
            Return False
        End If

        If hasRight Then
            If hasOn Then Return False
            Return IsModulOnRoofUnselectedFreeReal(modul, regionUnselectedFreeVirtual, regionRoof, g, offsetX_cm, offsetY_cm, False, True)
        End If

        Return IsModulOnRoofUnselectedFreeReal(modul, regionUnselectedFreeVirtual, regionRoof, g, offsetX_cm, offsetY_cm, True, False)

    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function IsRegionOnRegion(ByVal region1 As Region, ByVal region2 As Region) As Boolean

        ' This returns True as soon as the two regions share any area. Both are copied, so neither
        ' input is altered.
        Dim onlyFree As Region
        Dim withoutFree As Region
        onlyFree = New Region(region1.GetRegionData)
        withoutFree = New Region(region2.GetRegionData)
        onlyFree.Intersect(withoutFree)
        withoutFree.Dispose()
        Dim isOn As Boolean = Not onlyFree.IsEmpty(Me.Graphics)
        onlyFree.Dispose()
        Return isOn


    End Function

    ''' <param name="name">Feldbezeichnung des zu prüfenden Moduls.</param>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Function IsRegionOnModul(ByVal region As Region, ByVal name As String) As Boolean
        Dim i As Integer
        Dim imax As Integer
        ' For an empty module list the loop does not run and the result is False.
        imax = m_ListePVModule.Count - 1
        i = 0

        Do While i <= imax
            ' Modules are matched by Name, so the module being checked does not collide with
            ' itself. Every module carrying that name is skipped.
            If name <> m_ListePVModule(i).Name Then
                ' This compares in pixels, using Location and sizeInPixel. The spacing stays in mm
                ' and is converted inside GetModulRegionOnRoof.
                Using regionModul As Region = Me.GetModulRegionOnRoof(m_ListePVModule(i).Location, m_ListePVModule(i).sizeInPixel, m_ListePVModule(i).modulAbstandInMM, False)
                    If Me.IsRegionOnRegion(region, regionModul) Then
                        Return True
                    End If
                End Using
            End If

            i = i + 1
        Loop

        Return False
    End Function

    ''' <param name="name">feldbezeichnung des zu prüfenden moduls.</param>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Function IsRegionOnModulReal(ByVal region As Region, ByVal name As String) As Boolean
        Dim i As Integer
        Dim imax As Integer
        imax = m_ListePVModule.Count - 1
        i = 0

        Do While i <= imax
            If name <> m_ListePVModule.Item(i).Name Then
                ' This compares in mm, using locationInMM and sizeInMM, so region must be in mm
                ' too.
                Using regionModul As Region = Me.GetModulRealRegionOnRoof(m_ListePVModule.Item(i).locationInMM, m_ListePVModule.Item(i).sizeInMM, m_ListePVModule.Item(i).modulAbstandInMM, False)
                    If Me.IsRegionOnRegion(region, regionModul) Then
                        Return True
                    End If
                End Using
            End If
            i = i + 1
        Loop
        Return False
    End Function

    ''' <param name="name">Feldbezeichnung des zu prüfenden Moduls.</param>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Function IsRegionOnUnselectedModul(ByVal region As Region, ByVal name As String) As Boolean
        Dim i As Integer
        Dim imax As Integer
        imax = m_ListePVModule.Count - 1
        i = 0

        Do While i <= imax
            ' Special objects are also ignored, so only regular modules count as overlaps.
            If Not name = m_ListePVModule.Item(i).Name _
            And Not m_ListePVModule.Item(i).isSpecialObject Then
                ' die region liegt auf einem modul
                Using regionModul As Region = Me.GetModulRegionOnRoof(m_ListePVModule.Item(i).Location, m_ListePVModule.Item(i).sizeInPixel, m_ListePVModule.Item(i).modulAbstandInMM, False)
                    If Me.IsRegionOnRegion(region, regionModul) Then
                        Return True
                    End If
                End Using
            End If
            i = i + 1
        Loop

        Return False

    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function GetModulRegionOnRoof(ByVal location As System.Drawing.Point, ByVal Size As SizeF, ByVal modulAbstand_mm As System.Drawing.Size, ByVal p_maximalenAbstandBeruecksichtigen As Boolean) As Region
        Dim rect As Rectangle
        Dim width_mm As Decimal
        Dim Height_mm As Decimal
        width_mm = modulAbstand_mm.Width
        Height_mm = modulAbstand_mm.Height
        If Not p_maximalenAbstandBeruecksichtigen Then
            width_mm = Math.Max(modulAbstand_mm.Width, modulAbstand_mm.Height)
            Height_mm = Math.Max(modulAbstand_mm.Width, modulAbstand_mm.Height)
        End If
        ' The spacing goes from mm to cm and then to pixels. For example, 20 mm at 4 px/cm adds 8
        ' px, and a width of 100.4 px becomes CInt(108.4) = 108.
        rect = New Rectangle(location, New Size(CInt(Size.Width + width_mm / 10 * Me.ScaleFactor), CInt(Size.Height + Height_mm / 10 * Me.ScaleFactor)))

        Return New Region(rect)
    End Function

    ''' <summary>
    ''' Gibt die Regions zurück, die entstehen, wenn das Modul die Position Location.x;Location.y auf dachZ bekommt.
    ''' Die Region muss auf dachZ frei sein. ansonsten wird die freie Fläche des Dachs beschädigt.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function GetModulRealRegionOnRoof(ByVal location As Point, ByVal Size As Size, ByVal modulAbstand_mm As Size, ByVal p_maximalenAbstandBeruecksichtigen As Boolean) As Region
        Dim rect As Rectangle
        Dim width_mm As Decimal
        Dim Height_mm As Decimal
        width_mm = modulAbstand_mm.Width
        Height_mm = modulAbstand_mm.Height
        If Not p_maximalenAbstandBeruecksichtigen Then
            width_mm = Math.Max(modulAbstand_mm.Width, modulAbstand_mm.Height)
            Height_mm = Math.Max(modulAbstand_mm.Width, modulAbstand_mm.Height)
        End If

        ' Location, size and spacing are all in mm here, so the spacing is added unconverted.
        rect = New Rectangle(location, New Size(CInt(Size.Width + width_mm), _
                                                CInt(Size.Height + Height_mm)))
        Return New Region(rect)

    End Function
#End Region

#Region "Helper"
#End Region

#End Region

#Region "EventHandlers"


#End Region


End Class
