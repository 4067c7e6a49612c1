''' <summary>
''' Pruefungen fuer das Einfuegen von Objekten auf der Dachflaeche.
''' </summary>
Public Module SolarCalc
    ''' <summary>
    ''' True, wenn die Position auf der freien Dachflaeche liegt und kein Dachobjekt sie belegt.
    ''' </summary>
    Public Function isDachkonstruktionFrei(ByVal p_Roof As RoofElemente, ByVal p_Position As System.Drawing.PointF) As Boolean
        Return p_Roof.IstPositionFrei(p_Position)
    End Function
End Module
