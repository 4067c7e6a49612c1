Namespace ES
    ''' <summary>
    ''' Eurocode wind pressure for a roof, using lookup tables indexed by wind zone and terrain
    ''' category.
    ''' </summary>
    Friend Class Windlast
        Inherits Lastberechnung.Windlast

        ''' <summary>
        ''' Both must hold Decimal arrays indexed by terrain category, or the DirectCast fails.
        ''' </summary>
        Private z0, zmin
        ''' <summary>
        ''' A Decimal array indexed by wind zone.
        ''' </summary>
        Private windzonenwerte

        Public Sub New()
            MyBase.New()
            setzeTabellen()
        End Sub

        Public Sub New(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort, ByVal p_Dach As Galnelio.[Interface].Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
            setzeTabellen()
        End Sub

        ''' <summary>
        ''' z0 und zmin je Geländekategorie 0 bis IV, Basiswindgeschwindigkeit je Windzone A bis C.
        ''' </summary>
        Private Sub setzeTabellen()
            z0 = New Decimal() {0.003D, 0.01D, 0.05D, 0.3D, 1D}
            zmin = New Decimal() {1D, 1D, 2D, 5D, 10D}
            windzonenwerte = New Decimal() {26D, 27D, 29D}
        End Sub

        ''' <summary>
        ''' Berechnet den Böengeschwindigkeitsdruck
        ''' </summary>
        ''' <returns>Böengeschwindigkeitsdruck in kN/m², -1 ohne Geländekategorie</returns>
        Public Overrides Function berechne() As Decimal
            Dim cr, kr, iv, qp, sigmaV, vzNull, vm As Decimal

            'Ohne Geländekategorie ist keine Berechnung möglich
            If m_Standort.GelaendeKategorie = -1 Then
                Return -1D
            End If

            'Basiswindgeschwindigkeit
            vzNull = DirectCast(windzonenwerte, Decimal())(m_Standort.WindlastZone)

            'Geländefaktor in Abhängigkeit der Geländekategorie
            kr = CDec(0.19 * (DirectCast(z0, Decimal())(m_Standort.GelaendeKategorie) / 0.05) ^ 0.07)

            'Rauhigkeitsbeiwert, unterhalb der Mindesthöhe gilt zmin
            cr = 0
            ' At or below zmin the height is clamped to zmin. Example: z0 = 0.05 gives kr = 0.19.
            If m_Dach.GOK_m > DirectCast(zmin, Decimal())(m_Standort.GelaendeKategorie) Then
                cr = CDec(kr * Math.Log(m_Dach.GOK_m / DirectCast(z0, Decimal())(m_Standort.GelaendeKategorie)))
            Else
                cr = CDec(kr * Math.Log(DirectCast(zmin, Decimal())(m_Standort.GelaendeKategorie) / DirectCast(z0, Decimal())(m_Standort.GelaendeKategorie)))
            End If

            'Mittlere Windgeschwindigkeit
            vm = vzNull * cr
            'Standardabweichung der Turbulenz
            sigmaV = vzNull * kr
            'Turbulenzintensität
            iv = sigmaV / vm

            'Böengeschwindigkeitsdruck
            qp = CDec((1 + 7 * iv) * 0.5 * 1.25 * vm ^ 2 / 1000)
            'Expositionsbeiwert
            Dim ce As Decimal = CDec(qp / (0.625 * vzNull ^ 2 / 1000))

            ' Dividing by 1000 turns N/m² into kN/m².
            Return qp
        End Function
    End Class
End Namespace
