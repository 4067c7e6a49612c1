' Fills the edge and corner zone rectangles of a roof onto a Graphics surface, taking zone sizes
' from ZoneEinteilung and brushes from parentRoof. The roof bounds m_RoofLeft_mm to
' m_RoofBottom_mm are turned into drawing coordinates by multiplying by ScaleFactor/10, then
' adding half of p_OS and the temporary offsets. Each zone goes through the same steps: build its
' rectangle, intersect it with a frame-sized rectangle, shift the result by p_OffsetX/p_OffsetY
' and fill it. Zones are filled in a fixed sequence, the top and bottom strips with their corners
' first and then the left and right strips with theirs, and later fills cover earlier ones where
' they overlap.
Imports Galnelio.Statik

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

    ' Zeichnet Calnovian
    Private Sub drawEinteilungCalnoviaPultdach(ByVal reg As Region, ByVal reg1 As Region, ByRef p_Graphic As Graphics, Optional ByVal p_OffsetX As Single = 0, Optional ByVal p_OffsetY As Single = 0)
        ' Roof width and height stay in millimetres here and are only scaled by ScaleFactor/10
        ' where each rectangle is built.
        Dim LineBreite As Double = m_RoofRight_mm - m_RoofLeft_mm
        Dim LineHoehe As Double = m_RoofBottom_mm - m_RoofTop_mm

        ' The zone sizes are in the same millimetre units as the roof bounds, since they are
        ' subtracted from LineBreite and LineHoehe before scaling.
        Dim Zonen As New ZoneEinteilung(LineBreite, LineHoehe, parentRoof.Gebaeudehoehe, parentRoof.Dachneigung)

        ' Randbereich unten
        Dim locZone As New Point(CInt(m_RoofLeft_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Zonen.EckbereichBreite * Me.ScaleFactor / 10 + Me.m_OffsetXTemp_cm), CInt(m_RoofBottom_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.RandbereichTiefe * Me.ScaleFactor / 10 + Me.m_OffsetYTemp_cm))
        ' The width is the roof width minus two corner widths. For example, LineBreite 10000,
        ' EckbereichBreite 1000 and ScaleFactor 0.5 give 500 - 2 * 50 = 400. CInt rounds each
        ' rectangle on its own, so adjoining rectangles can differ by one unit.
        Dim sizeZone As New Size(CInt(LineBreite * Me.ScaleFactor / 10 - Zonen.EckbereichBreite * Me.ScaleFactor / 10 * 2), CInt(Zonen.RandbereichTiefe * Me.ScaleFactor / 10))
        Dim rectZone As New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        ' The clip rectangle is placed at minus the offsets, so after the Translate below it lands
        ' at the origin with the size of parentRoof.RoofFrame's bounds.
        Dim locDach As New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        Dim rectDach As New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        ' Intersect keeps only the part of the zone inside that frame rectangle. A zone lying
        ' wholly outside gives an empty region, and nothing is painted.
        reg1.Intersect(reg)
        ' Shifting after the intersection moves the zone by p_OffsetX/p_OffsetY while the clip
        ' ends at (0,0), so the offsets move the content and not the visible frame.
        reg1.Translate(p_OffsetX, p_OffsetY)
        ' Throughout, edge strips use the Randbereich brush and corners use the Eckbereich brush.
        p_Graphic.FillRegion(parentRoof.getBrushRandbereich, reg1)

        ' Randbereich oben
        locZone = New Point(CInt(m_RoofLeft_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Zonen.EckbereichBreite * Me.ScaleFactor / 10 + Me.m_OffsetXTemp_cm), CInt(m_RoofTop_mm * Me.ScaleFactor / 10 + Me.p_OS / 2))
        sizeZone = New Size(CInt(LineBreite * Me.ScaleFactor / 10 - Zonen.EckbereichBreite * Me.ScaleFactor / 10 * 2), CInt(Zonen.RandbereichTiefe * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushRandbereich, reg1)

        ' Eckbereich oben links
        locZone = New Point(CInt(m_RoofLeft_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Me.m_OffsetXTemp_cm), CInt(m_RoofTop_mm * Me.ScaleFactor / 10 + Me.p_OS / 2))
        sizeZone = New Size(CInt(Zonen.EckbereichBreite * Me.ScaleFactor / 10), CInt(Zonen.RandbereichTiefe * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Eckbereich oben rechts
        locZone = New Point(CInt(m_RoofRight_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.EckbereichBreite * Me.ScaleFactor / 10 + Me.m_OffsetXTemp_cm), CInt(m_RoofTop_mm * Me.ScaleFactor / 10 + Me.p_OS / 2))
        ' The extra 1 makes the right corners one unit wider than the left ones, so they reach one
        ' unit past the scaled right edge.
        sizeZone = New Size(CInt(Zonen.EckbereichBreite * Me.ScaleFactor / 10 + 1), CInt(Zonen.RandbereichTiefe * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Eckbereich unten links
        locZone = New Point(CInt(m_RoofLeft_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Me.m_OffsetXTemp_cm), CInt(m_RoofBottom_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.RandbereichTiefe * Me.ScaleFactor / 10 + Me.m_OffsetYTemp_cm))
        sizeZone = New Size(CInt(Zonen.EckbereichBreite * Me.ScaleFactor / 10), CInt(Zonen.RandbereichTiefe * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Eckbereich unten rechts
        locZone = New Point(CInt(m_RoofRight_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.EckbereichBreite * Me.ScaleFactor / 10 + Me.m_OffsetXTemp_cm), CInt(m_RoofBottom_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.RandbereichTiefe * Me.ScaleFactor / 10 + Me.m_OffsetYTemp_cm))
        sizeZone = New Size(CInt(Zonen.EckbereichBreite * Me.ScaleFactor / 10 + 1), CInt(Zonen.RandbereichTiefe * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Randbereich links
        locZone = New Point(CInt(m_RoofLeft_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Me.m_OffsetXTemp_cm), CInt(m_RoofTop_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Me.m_OffsetYTemp_cm))
        sizeZone = New Size(CInt(Zonen.OrtgangBreite * Me.ScaleFactor / 10), CInt((LineHoehe - Zonen.OrtgangEckLaenge) * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushRandbereich, reg1)

        ' Eckbereich links unten
        locZone = New Point(CInt(m_RoofLeft_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Me.m_OffsetXTemp_cm), CInt(m_RoofBottom_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.OrtgangEckLaenge * Me.ScaleFactor / 10 + Me.m_OffsetYTemp_cm))
        sizeZone = New Size(CInt(Zonen.OrtgangBreite * Me.ScaleFactor / 10), CInt(Zonen.OrtgangEckLaenge * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Eckbereich links oben
        locZone = New Point(CInt(m_RoofLeft_mm * Me.ScaleFactor / 10 + Me.p_OS / 2), CInt(m_RoofTop_mm * Me.ScaleFactor / 10 + Me.p_OS / 2))
        sizeZone = New Size(CInt(Zonen.OrtgangBreite * Me.ScaleFactor / 10), CInt(Zonen.OrtgangEckLaenge * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Randbereich rechts
        locZone = New Point(CInt(m_RoofRight_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.OrtgangBreite * Me.ScaleFactor / 10 + Me.m_OffsetXTemp_cm), CInt(m_RoofTop_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 + Me.m_OffsetYTemp_cm))
        sizeZone = New Size(CInt(Zonen.OrtgangBreite * Me.ScaleFactor / 10), CInt((LineHoehe - Zonen.OrtgangEckLaenge) * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushRandbereich, reg1)

        ' Eckbereich rechts unten
        locZone = New Point(CInt(m_RoofRight_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.OrtgangBreite * Me.ScaleFactor / 10 + Me.m_OffsetXTemp_cm), CInt(m_RoofBottom_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.OrtgangEckLaenge * Me.ScaleFactor / 10 + Me.m_OffsetYTemp_cm))
        sizeZone = New Size(CInt(Zonen.OrtgangBreite * Me.ScaleFactor / 10), CInt(Zonen.OrtgangEckLaenge * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Eckbereich rechts oben
        locZone = New Point(CInt(m_RoofRight_mm * Me.ScaleFactor / 10 + Me.p_OS / 2 - Zonen.OrtgangBreite * Me.ScaleFactor / 10 + Me.m_OffsetXTemp_cm), CInt(m_RoofTop_mm * Me.ScaleFactor / 10 + Me.p_OS / 2))
        sizeZone = New Size(CInt(Zonen.OrtgangBreite * Me.ScaleFactor / 10), CInt(Zonen.OrtgangEckLaenge * Me.ScaleFactor / 10))
        rectZone = New Rectangle(locZone, sizeZone)
        reg = New Region(rectZone)
        locDach = New Point(CInt(-p_OffsetX), CInt(-p_OffsetY))
        rectDach = New Rectangle(locDach, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rectDach)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)
    End Sub
End Class
