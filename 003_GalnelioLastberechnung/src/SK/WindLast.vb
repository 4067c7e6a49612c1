' Computes a wind load from the location's terrain category and the roof height GOK_m. The
' category selects Zo, Zmin and a base value from three parallel five-entry tables. These feed a
' roughness factor kr, a height profile crz and an intensity ratio ivz, which berechne combines.
Namespace SK
Class Windlast
    Inherits Global.Galnelio.Lastberechnung.Windlast


    ''' <summary>
    ''' gelaendekategoriennummer zu [Zo,Zmin]
    ''' </summary>
    Private Shared Zo As Double() = New Double(4) {0.003, 0.01, 0.05, 0.3, 1.0}
    ''' <summary>
    ''' Parallel to Zo, with one index per terrain category; getCrz uses it as the lowest height fed
    ''' into the logarithm.
    ''' </summary>
    Private Shared Zmin As Double() = New Double(4) {1.0, 1.0, 2.0, 5.0, 10.0}

    ''' <summary>
    ''' This is the third parallel table; because getIvz divides it out again, it affects the result
    ''' only through getvmz.
    ''' </summary>
    Private Shared regelWindLastNachZone As Double() = New Double(4) {22.5, 25.0, 27.5, 30.0, 36.0}

  


    Sub New()
    End Sub

    Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_Dach As [Interface].Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
        MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
    End Sub

    Public Overrides Function berechne() As Decimal
        Dim l_ivz As Decimal
        ' This category gets -1 instead of a load, so callers must check for a negative result.
        If (m_Standort.GelaendeKategorie = [Interface].Statik.GelaendeKategorie.kleineNaturstadt) Then
            Return -1
        End If
        l_ivz = getIvz(m_Dach, m_Standort)
        ' For category index 2 and GOK_m 10, kr is 0.19, crz is about 1.007, ivz is about 0.189
        ' and vmz is about 27.7, giving roughly 1.11.
        Return (1 + 7 * l_ivz) * (1 / 2) * 1.25 * getvmz(m_Dach, m_Standort) ^ 2 / 1000
    End Function

    Private Function getIvz(ByVal p_Dach As [Interface].Statik.IDach, ByVal p_Standort As [Interface].Statik.IStandort) As Decimal
        ' The base value cancels out, so this equals kr divided by crz.
        Return getRegelWindLastVonZone(p_Standort) * getkr(p_Standort) / (getRegelWindLastVonZone(p_Standort) * getCrz(p_Dach, p_Standort))
    End Function


    Private Function getvmz(ByVal p_Dach As [Interface].Statik.IDach, ByVal p_Standort As [Interface].Statik.IStandort) As Double
        Return getCrz(p_Dach, p_Standort) * getRegelWindLastVonZone(p_Standort)
    End Function

    Private Function getCrz(ByVal p_Dach As [Interface].Statik.IDach, ByVal p_Standort As [Interface].Statik.IStandort) As Decimal

        ' Heights at or below Zmin are raised to Zmin, so the logarithm never sees a height under
        ' Zmin.
        If ((p_Dach.GOK_m <= getZmin(p_Standort))) Then
            Return getkr(p_Standort) * Math.Log(getZmin(p_Standort) / getZo(p_Standort))
        Else
            Return getkr(p_Standort) * Math.Log(p_Dach.GOK_m / getZo(p_Standort))
        End If
    End Function

    Protected Overridable Function getRegelWindLastVonZone(ByVal p_Standort As [Interface].Statik.IStandort) As Decimal
        Try
            ' An out-of-range category index throws, and the catch falls back to the last table
            ' entry; getZmin and getZo do the same.
            Return regelWindLastNachZone(p_Standort.GelaendeKategorie)
        Catch ex As Exception
            Return regelWindLastNachZone(Zo.Length - 1)
        End Try
    End Function

    Private Function getkr(ByVal p_Standort As [Interface].Statik.IStandort) As Decimal
        ' At Zo 0.05 the ratio is 1, so kr is exactly 0.19; a smaller Zo lowers kr.
        Return 0.19 * (Me.getZo(p_Standort) / 0.05) ^ 0.07
    End Function

    Private Function getZmin(ByVal p_Standort As [Interface].Statik.IStandort) As Decimal
        Try
            Return Zmin(p_Standort.GelaendeKategorie)
        Catch ex As Exception
            Return Zmin(Zo.Length - 1)
        End Try
    End Function

  
    Private Function getZo(ByVal p_Standort As [Interface].Statik.IStandort) As Decimal
        Try
            Return Zo(p_Standort.GelaendeKategorie)
        Catch ex As Exception
            Return Zo(Zo.Length - 1)
        End Try
    End Function
End Class
End Namespace
