''' <summary>
''' Turns an area snow load and a roof pitch into two line loads along the module, split into Z and
''' Y parts. The module-and-roof constructor computes them once, and the read-only properties expose
''' them. The parameterless constructor leaves both at zero.
''' </summary>
Class SchneelastBerechnung
    Private m_ModulLaenge_mm As Decimal
    Private m_Neigung_Grad As Decimal
    Private m_SchneelastWert_kN_pro_m2 As Decimal


    Private m_Schneelast_Y_kN_m As Decimal
    Private m_Schneelast_Z_kN_m As Decimal

    Public ReadOnly Property Schneelast_Y_kN_m() As Decimal
        Get
            Return m_Schneelast_Y_kN_m
        End Get
    End Property
    Public ReadOnly Property Schneelast_Z_kN_m() As Decimal
        Get
            Return m_Schneelast_Z_kN_m
        End Get
    End Property
    Public Sub New()
        MyBase.New()

    End Sub

    Friend Sub New(p_IPVModul As Galnelio.[Interface].Statik.IPVModul, p_Dach As Galnelio.[Interface].Statik.IDach, p_SchneelastWert_kN_pro_m2 As Decimal)
        MyBase.New()
        m_ModulLaenge_mm = p_IPVModul.Laenge_mm
        m_Neigung_Grad = p_Dach.Neigung_Grad
        m_SchneelastWert_kN_pro_m2 = p_SchneelastWert_kN_pro_m2

        berechne()
    End Sub

    Private Sub berechne()
        ' Degrees become radians for Math.Cos. For example, 30° and 1.0 kN/m² reduce to about
        ' 0.866.
        Dim m_Schneelast_kN_m As Decimal = CType(m_SchneelastWert_kN_pro_m2 * Math.Cos(m_Neigung_Grad * Math.PI / 180), Decimal)
        ' Half the module length, in metres, is the width that takes the load. With 1700 mm: 0.866
        ' × 0.85 × cos 30° ≈ 0.637.
        m_Schneelast_Z_kN_m = CType(m_Schneelast_kN_m * m_ModulLaenge_mm / 1000 / 2 * Math.Cos(m_Neigung_Grad * Math.PI / 180), Decimal)
        ' The sine gives the Y share; the same example yields 0.736 × 0.5 ≈ 0.368.
        m_Schneelast_Y_kN_m = CType(m_Schneelast_kN_m * m_ModulLaenge_mm / 1000 / 2 * Math.Sin(m_Neigung_Grad * Math.PI / 180), Decimal)
    End Sub

End Class
