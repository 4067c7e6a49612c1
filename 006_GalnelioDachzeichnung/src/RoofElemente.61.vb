' Draws the gable-roof zone layout onto a Graphics surface as seven filled rectangles in a partial
' Panel class. Roof extents in millimetres (m_RoofLeft_mm, m_RoofTop_mm, m_RoofRight_mm,
' m_RoofBottom_mm) and a ZoneEinteilung built from them supply the zone sizes. Each size is
' converted to pixels through ScaleFactor, half of panelOffset and the
' m_OffsetXTemp_cm/m_OffsetYTemp_cm shifts. Each rectangle is clipped to the roof frame's size,
' moved by the caller's offset and filled. The bottom band and its corners come first, then the
' side strips, each followed by its lower corner.
Imports Galnelio.Sprache
Imports Galnelio.Statik

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage


    ''' <summary>
    ''' Paints the gable roof zones: edges with the getBrushRandbereich brush, corners with the
    ''' getBrushEckbereich brush. Later fills paint over earlier ones where zones overlap. The reg and reg1
    ''' arguments are reassigned for every zone, so the caller's Regions are left unchanged.
    ''' </summary>
    Private Sub drawEinteilungCalnoviaSatteldach(ByVal reg As Region, ByVal reg1 As Region, ByRef p_Graphic As System.Drawing.Graphics, Optional ByVal p_OffsetX As Single = 0, Optional ByVal p_OffsetY As Single = 0)

        Dim lngt As Double, lnght As Double, se1 As ZoneEinteilung
        Dim po As Point, poa As Point
        Dim siz As Size
        Dim rect As Rectangle, rect1 As Rectangle

        ' Roof width and depth in millimetres; lnght grows downward because screen Y increases
        ' toward the bottom.
        lngt = m_RoofRight_mm - m_RoofLeft_mm
        lnght = m_RoofBottom_mm - m_RoofTop_mm
        ' Every zone dimension below (DoubleHalfWidth, DoubleWaste, GiebelBreite, WalmTH) comes
        ' from this object and is scaled exactly like the millimetre roof extents.
        se1 = New ZoneEinteilung(lngt, lnght, parentRoof.Gebaeudehoehe, parentRoof.Dachneigung)

        ' Randbereich unten zwischen den Ecken
        po = New Point(m_RoofLeft_mm * Me.ScaleFactor / 10 + panelOffset / 2 + se1.DoubleHalfWidth * Me.ScaleFactor / 10 + m_OffsetXTemp_cm, m_RoofBottom_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.DoubleWaste * Me.ScaleFactor / 10 + m_OffsetYTemp_cm)
        poa = po
        ' The band spans the roof width less one DoubleHalfWidth at each end, leaving room for the
        ' two bottom corners. Its top sits DoubleWaste above the roof bottom.
        siz = New Size(lngt * Me.ScaleFactor / 10 - se1.DoubleHalfWidth * Me.ScaleFactor / 10 * 2, se1.DoubleWaste * Me.ScaleFactor / 10)
        rect = New Rectangle(poa, siz)
        reg = New Region(rect)
        po = New Point(-p_OffsetX, -p_OffsetY)
        poa = po
        ' Clip area is the roof frame's rectangle, placed at the negative offset so it shares the
        ' zone's offset-free coordinates.
        rect1 = New Rectangle(poa, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rect1)
        reg1.Intersect(reg)
        ' The translation moves the clip to start at the origin and shifts the zone by the offset.
        ' With p_OffsetX = 50, a zone at x = 210 is drawn at 260, and the clip covers 0 to the
        ' frame width.
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushRandbereich, reg1)

        ' Eckbereich unten links
        po = New Point(m_RoofLeft_mm * Me.ScaleFactor / 10 + panelOffset / 2 + m_OffsetXTemp_cm, m_RoofBottom_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.DoubleWaste * Me.ScaleFactor / 10 + m_OffsetYTemp_cm)
        poa = po
        siz = New Size(se1.DoubleHalfWidth * Me.ScaleFactor / 10, se1.DoubleWaste * Me.ScaleFactor / 10)
        rect = New Rectangle(poa, siz)
        reg = New Region(rect)
        po = New Point(-p_OffsetX, -p_OffsetY)
        poa = po
        rect1 = New Rectangle(poa, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rect1)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Eckbereich unten rechts
        po = New Point(m_RoofRight_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.DoubleHalfWidth * Me.ScaleFactor / 10 + m_OffsetXTemp_cm, m_RoofBottom_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.DoubleWaste * Me.ScaleFactor / 10 + m_OffsetYTemp_cm)
        poa = po
        ' This corner starts DoubleHalfWidth left of the roof's right edge and is one pixel wider
        ' than the lower left corner, so it ends one pixel past that edge.
        siz = New Size(se1.DoubleHalfWidth * Me.ScaleFactor / 10 + 1, se1.DoubleWaste * Me.ScaleFactor / 10)
        rect = New Rectangle(poa, siz)
        reg = New Region(rect)
        po = New Point(-p_OffsetX, -p_OffsetY)
        poa = po
        rect1 = New Rectangle(poa, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rect1)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Randbereich links
        po = New Point(m_RoofLeft_mm * Me.ScaleFactor / 10 + panelOffset / 2 + m_OffsetXTemp_cm, m_RoofTop_mm * Me.ScaleFactor / 10 + panelOffset / 2 + m_OffsetYTemp_cm)
        poa = po
        ' The strip runs from the roof top down to DoubleWaste...
        siz = New Size(se1.GiebelBreite * Me.ScaleFactor / 10, (lnght - se1.WalmTH) * Me.ScaleFactor / 10)
        rect = New Rectangle(poa, siz)
        reg = New Region(rect)
        po = New Point(-p_OffsetX, -p_OffsetY)
        poa = po
        rect1 = New Rectangle(poa, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rect1)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushRandbereich, reg1)

        ' Eckbereich links unten
        po = New Point(m_RoofLeft_mm * Me.ScaleFactor / 10 + panelOffset / 2 + m_OffsetXTemp_cm, m_RoofBottom_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.WalmTH * Me.ScaleFactor / 10 + m_OffsetYTemp_cm)
        poa = po
        siz = New Size(se1.GiebelBreite * Me.ScaleFactor / 10, se1.WalmTH * Me.ScaleFactor / 10)
        rect = New Rectangle(poa, siz)
        reg = New Region(rect)
        po = New Point(-p_OffsetX, -p_OffsetY)
        poa = po
        rect1 = New Rectangle(poa, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rect1)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

        ' Randbereich rechts
        po = New Point(m_RoofRight_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.GiebelBreite * Me.ScaleFactor / 10 + m_OffsetXTemp_cm, m_RoofTop_mm * Me.ScaleFactor / 10 + panelOffset / 2 + m_OffsetYTemp_cm)
        poa = po
        siz = New Size(se1.GiebelBreite * Me.ScaleFactor / 10, (lnght - se1.WalmTH) * Me.ScaleFactor / 10)
        rect = New Rectangle(poa, siz)
        reg = New Region(rect)
        po = New Point(-p_OffsetX, -p_OffsetY)
        poa = po
        rect1 = New Rectangle(poa, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rect1)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushRandbereich, reg1)

        ' Eckbereich rechts unten
        po = New Point(m_RoofRight_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.GiebelBreite * Me.ScaleFactor / 10 + m_OffsetXTemp_cm, m_RoofBottom_mm * Me.ScaleFactor / 10 + panelOffset / 2 - se1.WalmTH * Me.ScaleFactor / 10 + m_OffsetYTemp_cm)
        poa = po
        siz = New Size(se1.GiebelBreite * Me.ScaleFactor / 10, se1.WalmTH * Me.ScaleFactor / 10)
        rect = New Rectangle(poa, siz)
        reg = New Region(rect)
        po = New Point(-p_OffsetX, -p_OffsetY)
        poa = po
        rect1 = New Rectangle(poa, parentRoof.RoofFrame.Bounds.Size)
        reg1 = New Region(rect1)
        reg1.Intersect(reg)
        reg1.Translate(p_OffsetX, p_OffsetY)
        p_Graphic.FillRegion(parentRoof.getBrushEckbereich, reg1)

    End Sub

End Class
