' The obstacle conversion that ModKonvertorVelterex.getVelterexStoerobjekte calls for each obstacle of the
' roof, in the units and offsets of its neighbours (mm, made relative to the roof top).
Partial Module ModKonvertorVelterex

    ''' <summary>
    ''' Obstacle position and size in mm; y is made relative to the roof top as for purlins.
    ''' Example: origin (300 cm, 150 cm), 80 x 60 cm, RoofTop_mm 1000 gives x 3000, y 500, 800 x 600.
    ''' </summary>
    Private Function getVelterexStoerobjekt(ByVal p_SO As Object, ByVal p_topOffset_mm As Single) As velterex.dto.mounting.params.Stoerobjekt
        Dim objekt As Galnelio.Dachzeichnung.Controls.Dachobjekt = DirectCast(p_SO, Galnelio.Dachzeichnung.Controls.Dachobjekt)
        Return New velterex.dto.mounting.params.Stoerobjekt(
            CInt(objekt.OriginX_cm * 10),
            CInt(objekt.OriginY_cm * 10 - p_topOffset_mm),
            CInt(objekt.GroesseF.Width * 10),
            CInt(objekt.GroesseF.Height * 10))
    End Function

End Module
