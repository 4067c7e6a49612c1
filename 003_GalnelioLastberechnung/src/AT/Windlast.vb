' Computes the Austrian wind velocity pressure qp in kN/m² from the site's wind zone and terrain
' category and the roof height GOK_m. berechne returns -1 for an unknown category and otherwise
' calls berechneQpZm. That function compares the height with the category's limit height. Above
' the limit it combines cr2 with the mean speed vm, which is vb0 times cr1. At or below the limit,
' berechneQpX applies a power law to the base pressure qb0. All helpers are shared and read two
' tables that the shared constructor fills once.
Namespace AT
''' <summary>
''' Windlastberechnung für Österreich nach Referenzwindgeschwindigkeiten.
''' </summary>
Friend Class Windlast
    Inherits Galnelio.Lastberechnung.Windlast

#Region "Statische Konstanten"
    ''' <summary>
    ''' Reference wind speed vb0 in m/s, indexed by wind zone 0..4; any other zone throws
    ''' IndexOutOfRangeException in berechneVb0.
    ''' </summary>
    Private Shared c_WindlastZoneZuWerten_vb0_mProS() As Decimal ' Referenzgeschwindigkeiten
#Region "Höhenstufengrenze"
    ''' <summary>
    ''' Limit heights in metres, indexed by terrain category despite the name (see berechneQpZm);
    ''' category 4 has an entry here though the Select Case helpers only handle 0..3.
    ''' </summary>
    Private Shared c_WindlastZone_MAXCR_BeiGK() As Decimal ' Maximalwerte bei Geländekategorie GK
#End Region
#End Region

    ''' <summary>
    ''' Belegt die Tabellen für die internen Berechnungen.
    ''' </summary>
    Shared Sub New()
        ReDim c_WindlastZoneZuWerten_vb0_mProS(4)

        c_WindlastZoneZuWerten_vb0_mProS(0) = 20
        c_WindlastZoneZuWerten_vb0_mProS(1) = 22.5D
        c_WindlastZoneZuWerten_vb0_mProS(2) = 25
        c_WindlastZoneZuWerten_vb0_mProS(3) = 27.5D
        c_WindlastZoneZuWerten_vb0_mProS(4) = 28.5D

        ReDim c_WindlastZone_MAXCR_BeiGK(4)

        c_WindlastZone_MAXCR_BeiGK(0) = 5
        c_WindlastZone_MAXCR_BeiGK(1) = 5
        c_WindlastZone_MAXCR_BeiGK(2) = 10
        c_WindlastZone_MAXCR_BeiGK(3) = 15
        c_WindlastZone_MAXCR_BeiGK(4) = 15
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(ByVal p_Standort As Galnelio.Interface.Statik.IStandort, ByVal p_Dach As Galnelio.Interface.Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
        MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
    End Sub

    ''' -------------------------------------------------------------------------------
    ''' <summary>
    ''' Berechnet die Windlast für Österreich nach Referenzwindgeschwindigkeiten.
    ''' </summary>
    ''' <returns>Geschwindigkeitsdruck in kN/m², oder <c>-1</c>, falls die Geländekategorie unbekannt ist.</returns>
    ''' -------------------------------------------------------------------------------
    Public Overrides Function berechne() As Decimal
        ' Only -1 is screened; any other category outside 0..4 fails at the table lookup in
        ' berechneQpZm.
        If m_Standort.GelaendeKategorie = -1 Then Return -1

        Return berechneQpZm(m_Standort.WindlastZone, m_Standort.GelaendeKategorie, m_Dach.GOK_m)
    End Function

    ''' <summary>
    ''' Berechnet den Geschwindigkeitsdruck <c>qp(z)</c>, für z oberhalb der Grenzhöhe der Geländekategorie über die mittlere Windgeschwindigkeit.
    ''' </summary>
    ''' <returns>Geschwindigkeitsdruck auf Höhe z.</returns>
    Private Shared Function berechneQpZm(ByVal p_WindlastzoneTyp As Integer, ByVal p_gelaendekategorieTyp As Integer, ByVal p_GOK_M As Decimal) As Decimal
        ' The comparison is strictly greater, so a height equal to the limit uses the power law.
        ' Example for zone 2 and category 2 (limit 10): at 10 m, qb0 = 0.625*25²/1000 = 0.390625
        ' and qp = 0.390625*1.75*1 ≈ 0.684. At 20 m, cr2 ≈ 0.251, cr1 ≈ 0.891 and vm ≈ 22.27, so
        ' qp ≈ 2.755*0.625*495.9/1000 ≈ 0.854.
        If p_GOK_M > c_WindlastZone_MAXCR_BeiGK(p_gelaendekategorieTyp) Then
            ' 0.5*1.25 equals the 0.625 in berechneQb0, and dividing by 1000 turns N/m² into
            ' kN/m².
            Return CDec((1 + 7 * _
            berechneCr2(p_gelaendekategorieTyp, p_GOK_M)) * 0.5 * 1.25 * (CDbl(berechneVm(p_WindlastzoneTyp, p_gelaendekategorieTyp, p_GOK_M)) ^ 2) / 1000)
        End If

        ' <= max-Zone:
        Return berechneQpX(p_WindlastzoneTyp, p_gelaendekategorieTyp, p_GOK_M)
    End Function

    ''' <summary>
    ''' <c>Qp(z)</c> Berechnung für: <c>z &lt;= zmin</c>.
    ''' </summary>
    ''' <returns>Geschwindigkeitsdruck auf Höhe z.</returns>
    Private Shared Function berechneQpX(ByVal p_WindlastzoneTyp As Integer, ByVal p_gelaendekategorieTyp As Integer, ByVal p_GOK_M As Decimal) As Decimal
        ' Categories 0 and 1 share coefficients; any other value leaves the Select and the
        ' function returns Decimal's default 0.
        Select Case p_gelaendekategorieTyp
            Case 0, 1
                Return CDec(berechneQb0(p_WindlastzoneTyp) * 2.1 * _
                            (CDbl(p_GOK_M / 10) ^ 0.24))

            Case 2
                Return CDec(berechneQb0(p_WindlastzoneTyp) * 1.75 * _
        (CDbl(p_GOK_M / 10) ^ 0.29))

            Case 3
                Return CDec(berechneQb0(p_WindlastzoneTyp) * 1.2 * _
                            (CDbl(p_GOK_M / 10) ^ 0.38))
        End Select

    End Function

    ''' <summary>
    ''' Berechnung nach REFERENZWINDGESCHWINDIGKEIT.
    ''' </summary>
    ''' <returns>Basisgeschwindigkeitsdruck <c>qb0</c> der Windzone.</returns>
    Private Overloads Shared Function berechneQb0(ByVal p_WindlastzoneTyp As Integer) As Decimal
        Return CDec(0.625 * (CDbl(berechneVb0(p_WindlastzoneTyp)) ^ 2) / 1000)
    End Function

    ''' <summary>
    ''' <c>berechneVb0</c>: Referenzwindgeschwindigkeit <c>vb0 (m/s)</c> der Windzone.
    ''' </summary>
    ''' <returns>Windgeschwindigkeit, Bei VB 10M.</returns>
    Private Overloads Shared Function berechneVb0(ByVal p_WindlastzoneTyp As Integer) As Decimal
        Return c_WindlastZoneZuWerten_vb0_mProS(p_WindlastzoneTyp)
    End Function

    ''' <returns>Beiwert.</returns>
    Private Overloads Shared Function berechneCr2(ByVal p_gelaendekategorieTyp As Integer, ByVal p_GOK_M As Decimal) As Decimal
        ' z/10 makes 10 m the reference height, so at 10 m cr2 is just 0.18, 0.29 or 0.46 and then
        ' falls with height through the negative exponents. A zero height cannot reach this point,
        ' because this is only called above a limit of at least 5 m.
        Select Case p_gelaendekategorieTyp
            Case 0, 1
                Return CDec(0.18 * (CDbl(p_GOK_M / 10) ^ (-0.15)))

            Case 2
                Return CDec(0.29 * (CDbl(p_GOK_M / 10) ^ -0.21))

            Case 3
                Return CDec(0.46 * (CDbl(p_GOK_M / 10) ^ -0.32))
        End Select
    End Function
#Region "Windgeschwindigkeit"
    ''' -------------------------------------------------------------------------------
    ''' <summary>
    ''' Berechnung nach VZ(m/s) mittlerer Windgeschwindigkeit
    ''' </summary>
    ''' <returns>Mittlere Windgeschwindigkeit auf Höhe z.</returns>
    ''' -------------------------------------------------------------------------------
    Private Overloads Shared Function berechneVm(ByVal p_WindlastzoneTyp As Integer, ByVal p_gelaendekategorieTyp As Integer, ByVal p_GOK_M As Decimal) As Decimal
        ' For category 0 or 1 at 10 m, cr1 is 1, so vm equals vb0.
        Return berechneVb0(p_WindlastzoneTyp) * berechneCr1(p_gelaendekategorieTyp, p_GOK_M)
    End Function

    Private Overloads Shared Function berechneCr1(ByVal p_gelaendekategorieTyp As Integer, ByVal p_GOK_M As Decimal) As Decimal
        ' As in berechneCr2, categories outside 0..3 end the Select and return 0, which makes vm
        ' and the qp above the limit 0.
        Select Case p_gelaendekategorieTyp
            Case 0, 1

                Return CDec(Math.Sqrt((CDbl(p_GOK_M / 10) ^ (0.3))))

            Case 2
                Return CDec(Math.Sqrt(0.593 * (CDbl(p_GOK_M / 10) ^ (0.42))))

            Case 3
                Return CDec(Math.Sqrt(0.263 * (CDbl(p_GOK_M / 10) ^ (0.64))))

        End Select
    End Function
#End Region
End Class
End Namespace
