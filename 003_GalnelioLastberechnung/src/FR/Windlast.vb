' Computes a French wind velocity pressure at roof height from the site's terrain category and
' wind zone. The terrain category indexes c_zmin and c_z0, and the wind zone indexes c_vo. A
' category of -1 returns -1 without calculating.
Imports Galnelio.Interface.Statik
Imports Galnelio.Statik

Namespace FR

    Friend Class Windlast
        Inherits Galnelio.Lastberechnung.Windlast

        Private Shared c_zmin As Decimal() = New Decimal() {1D, 1D, 2D, 5D, 10D}

        Private Shared c_z0 As Decimal() = New Decimal() {0.003D, 0.01D, 0.05D, 0.3D, 1D}

        Private Shared c_vo As Decimal() = New Decimal() {24D, 26D, 28D, 30.5D, 34D}

        ''' <summary>
        ''' Konstruktor, erzeugt ein Objekt der Klasse <see cref="Windlast"/>
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub

        Public Sub New(ByVal p_Standort As IStandort, ByVal p_Dach As IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)

            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)

        End Sub

        ''' <summary>
        ''' Example: category 2, zone 0, height 10 m gives k_r = 24*0.19*ln(200) ≈ 24.16 and k_lt ≈
        ''' 0.189, so the result is ≈ 2.32*0.625*583.7/1000 ≈ 0.85.
        ''' </summary>
        Public Overrides Function berechne() As Decimal

            If m_Standort.GelaendeKategorie = -1 Then
                Return -1
            End If

            ' Roofs not higher than the category's c_zmin use that minimum, so the logarithm never
            ' takes a smaller height.
            Dim k_r As Decimal = -1

            'Formel 4.7
            If (m_Dach.GOK_m > c_zmin(m_Standort.GelaendeKategorie)) Then
                k_r = CDec(c_vo(m_Standort.WindlastZone) * 0.19 * ((CDbl(c_z0(m_Standort.GelaendeKategorie)) / 0.05) ^ 0.07) * Math.Log(CDbl(m_Dach.GOK_m / c_z0(m_Standort.GelaendeKategorie))))
            Else
                k_r = CDec(c_vo(m_Standort.WindlastZone) * 0.19 * ((CDbl(c_z0(m_Standort.GelaendeKategorie)) / 0.05) ^ 0.07) * Math.Log(CDbl(c_zmin(m_Standort.GelaendeKategorie) / c_z0(m_Standort.GelaendeKategorie))))
            End If

            ' The prefactor cancels against k_r, leaving 1 / ln(height / c_z0).
            Dim k_lt As Double = -1

            'Formel 4.4
            k_lt = c_vo(m_Standort.WindlastZone) * 0.19 * ((CDbl(c_z0(m_Standort.GelaendeKategorie)) / 0.05) ^ 0.07) / CDbl(k_r)

            'Formel 4.8 - geschätzt für horizontale Werte
            '- Höhe bei Dächern konstant (verlängerte Dachtraufe)
            '- Dachneigung < 5 Grad (ca.)
            Return CDec((1.0 + 7.0 * k_lt) * (1.0 / 2.0) * 1.25 * ((CDbl(k_r)) ^ 2.0) / 1000.0)

        End Function

    End Class

End Namespace
