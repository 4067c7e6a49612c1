Namespace Global.Galnelio.Statik

Partial Class ZoneEinteilung

    ' The drawing reads the zone sizes under these names; they are the sizes computed above (mm).

    ''' <summary>The width of the corner zones along the eaves.</summary>
    Public ReadOnly Property DoubleHalfWidth As Double
        Get
            Return Me.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>The depth of the corner zones.</summary>
    Public ReadOnly Property DoubleWaste As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

    ''' <summary>The width of the edge zone along the gable.</summary>
    Public ReadOnly Property GiebelBreite As Double
        Get
            Return Me.BreiteInnen_mm
        End Get
    End Property

    ''' <summary>The length of the corner zone along the gable.</summary>
    Public ReadOnly Property WalmTH As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

    ''' <summary>The width of a corner zone.</summary>
    Public ReadOnly Property EckbereichBreite As Double
        Get
            Return Me.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>The depth of the edge zone.</summary>
    Public ReadOnly Property RandbereichTiefe As Double
        Get
            Return Me.HoeheInnen_mm
        End Get
    End Property

    ''' <summary>The width of the verge zone.</summary>
    Public ReadOnly Property OrtgangBreite As Double
        Get
            Return Me.BreiteInnen_mm
        End Get
    End Property

    ''' <summary>The length of the verge corner.</summary>
    Public ReadOnly Property OrtgangEckLaenge As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

    ''' <summary>The width of the outer zone.</summary>
    Public ReadOnly Property ZoneBreite As Double
        Get
            Return Me.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>The height of the outer zone.</summary>
    Public ReadOnly Property ZoneHoehe As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

    ''' <summary>
    ''' Die Zonen eines Trapezdachs (geschrieben nach PVscout.BaseGestellsystem.Calnovia.5, das Haken auf
    ''' Trapezdächern prüft): unten p_BreiteUnten_mm breit, oben p_BreiteOben_mm, p_Hoehe_mm hoch, die Oberkante
    ''' um p_Versatz_mm gegen die Unterkante nach rechts versetzt; der Punkt wird wie die Eckpunkte der
    ''' Dachzeichnung von links unten gemessen (mm). Auf der Höhe des Punkts begrenzen die beiden schrägen
    ''' Kanten das Dach, und es gelten die Rand- und Eckzonen des Rechtecks (IstInRandbereich/IstInEckbereich).
    ''' </summary>
    Public Function istImRandbereich(ByVal p_BreiteUnten_mm As Double, ByVal p_BreiteOben_mm As Double, ByVal p_Hoehe_mm As Double, ByVal p_Versatz_mm As Double, ByVal p_Punkt_in_mm As PointF) As Boolean
        Dim links, rechts As Double
        RaenderAufHoehe(p_BreiteUnten_mm, p_BreiteOben_mm, p_Hoehe_mm, p_Versatz_mm, p_Punkt_in_mm.Y, links, rechts)
        Return Me.IstInRandbereich(links, rechts, 0, p_Hoehe_mm, p_Punkt_in_mm)
    End Function

    Public Function istImEckbereich(ByVal p_BreiteUnten_mm As Double, ByVal p_BreiteOben_mm As Double, ByVal p_Hoehe_mm As Double, ByVal p_Versatz_mm As Double, ByVal p_Punkt_in_mm As PointF) As Boolean
        Dim links, rechts As Double
        RaenderAufHoehe(p_BreiteUnten_mm, p_BreiteOben_mm, p_Hoehe_mm, p_Versatz_mm, p_Punkt_in_mm.Y, links, rechts)
        Return Me.IstInEckbereich(links, rechts, 0, p_Hoehe_mm, p_Punkt_in_mm)
    End Function

    ''' <summary>Linke und rechte Kante des Trapezes auf der Höhe p_Y_mm (0 = Unterkante, p_Hoehe_mm = Oberkante).</summary>
    Private Shared Sub RaenderAufHoehe(ByVal p_BreiteUnten_mm As Double, ByVal p_BreiteOben_mm As Double, ByVal p_Hoehe_mm As Double, ByVal p_Versatz_mm As Double, ByVal p_Y_mm As Double, ByRef r_Links_mm As Double, ByRef r_Rechts_mm As Double)
        Dim anteil As Double = 0
        If p_Hoehe_mm > 0 Then anteil = Math.Min(Math.Max(p_Y_mm / p_Hoehe_mm, 0), 1)
        r_Links_mm = p_Versatz_mm * anteil
        r_Rechts_mm = p_BreiteUnten_mm + (p_Versatz_mm + p_BreiteOben_mm - p_BreiteUnten_mm) * anteil
    End Sub

End Class


End Namespace
