' Computes a wind load for a roof at a given site by chaining table lookups into one product. The
' site's terrain category, coastal distance and wind zone choose an exposure category for each of
' four columns. Each category picks a minimum height, a roughness length and a terrain factor from
' the shared tables, and together with the roof height these give an exposure coefficient. The
' coefficient for the site's roughness class is multiplied by a reference pressure taken from the
' wind zone's reference speed. The constructors only forward to the base class, which supplies the
' m_Standort and m_Dach that berechne reads.
Option Strict On
Option Explicit On

Namespace IT
    ''' <summary>
    ''' All state comes from the base class fields m_Standort and m_Dach, and the Shared tables
    ''' below are only read in this class.
    ''' </summary>
    Friend Class Windlast
        Inherits Galnelio.Lastberechnung.Windlast

        ' -----------------------------------------------------------------------------------------------------------------------------------------
        ' Kurzbeschreibung:
        '   Berechnung für die Windlast
        '
        Private Shared zMin() As Integer = {0, 2, 4, 5, 8, 12, 16}
        ''' <summary>
        ''' z0 and kT run parallel to zMin: each has seven entries indexed by the same exposure
        ''' category 0 to 6, so category 3 reads zMin 5, z0 0.1 and kT 0.2.
        ''' </summary>
        Private Shared z0() As Double = {0.003, 0.01, 0.05, 0.1, 0.3, 0.7, 1}
        Private Shared kT() As Double = {0, 0.17, 0.19, 0.2, 0.22, 0.23, 0.24}
        ''' <summary>
        ''' Holds nine reference speeds, one per wind zone 1 to 9, read as vRef(windlastZone - 1).
        ''' </summary>
        Private Shared vRef() As Double = {25, 25, 27, 28, 28, 28, 29, 31, 31}

        ''' <summary>
        ''' Only calls the base constructor, so m_Standort and m_Dach are whatever the base class
        ''' leaves them as.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Hands site, roof and the simplified-calculation flag to the base class, whose fields
        ''' berechne reads.
        ''' </summary>
        Public Sub New(ByVal p_Standort As Galnelio.Interface.Statik.IStandort, p_Dach As Galnelio.Interface.Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
        End Sub


        ''' <summary>
        ''' Returns -1 when no terrain category is set. Throws when the coastal distance is -1 or
        ''' the wind zone lies outside 0 to 8; otherwise returns ce times qb as a Decimal.
        ''' </summary>
        Public Overrides Function berechne() As Decimal
            ' With ct fixed at 1, the ct factors in the coefficient formula leave the result
            ' unchanged.
            Const ct As Double = 1

            ' Returns before any lookup, so callers must treat -1 as a result rather than a load.
            If m_Standort.GelaendeKategorie = -1 Then
                Return -1
            End If

            Dim kuestenabstand As Double = CDbl(m_Standort.Kuestenabstand_km)
            If kuestenabstand = -1 Then
                Throw New Exception("")
            End If

            Dim ergebnis As Double = -1

            ' Rauhigkeitsklasse
            Dim rauhigkeitsklasse As Integer = 4
            ' Terrain categories 0 to 3 map to classes 1 to 4, and any other value keeps the
            ' default class 4.
            If m_Standort.GelaendeKategorie = 0 Then rauhigkeitsklasse = 1
            If m_Standort.GelaendeKategorie = 1 Then rauhigkeitsklasse = 2
            If m_Standort.GelaendeKategorie = 2 Then rauhigkeitsklasse = 3
            If m_Standort.GelaendeKategorie = 3 Then rauhigkeitsklasse = 4

            ' Bereich nach Küstenabstand
            Dim abstandsbereich As Integer = 6
            ' The thresholds run from widest to narrowest, so the last true test wins: 15 km
            ' passes below 30.1 but not below 10.1 and gives range 3, while 750 km or more keeps
            ' range 6.
            If kuestenabstand < 750 Then abstandsbereich = 5
            If kuestenabstand < 501 Then abstandsbereich = 4
            If kuestenabstand < 30.1 Then abstandsbereich = 3
            If kuestenabstand < 10.1 Then abstandsbereich = 2
            If kuestenabstand < 2.1 Then abstandsbereich = 1

            Dim kat6_A As Integer = 2
            Dim kat6_B As Integer = 4
            Dim kat6_C As Integer = 4
            Dim kat6_D As Integer = -1
            Dim windlastZone As Integer = -1
            Dim zone As Integer = -1

            ' Maps wind zones 0 to 8 to 1 to 9, and windlastZone and zone always hold the same
            ' value after this block.
            Select Case m_Standort.WindlastZone
                Case 0
                    windlastZone = 1
                    zone = 1
                Case 1
                    windlastZone = 2
                    zone = 2
                Case 2
                    windlastZone = 3
                    zone = 3
                Case 3
                    windlastZone = 4
                    zone = 4
                Case 4
                    windlastZone = 5
                    zone = 5
                Case 5
                    windlastZone = 6
                    zone = 6
                Case 6
                    windlastZone = 7
                    zone = 7
                Case 7
                    windlastZone = 8
                    zone = 8
                Case 8
                    windlastZone = 9
                    zone = 9
                Case Else
                    Throw New Exception("")
            End Select

            ' The last column of range 6 is 4 for zone 1, 3 for zones 2 to 5, and -1 from zone 6
            ' up.
            If zone < 6 Then
                kat6_D = 3
                If zone = 1 Then
                    kat6_D = 4
                End If
            End If

            ' Expositionskategorien je Bereich
            Dim kategorienBereich6() As Integer = {kat6_A, kat6_B, kat6_C, kat6_D}
            ' Each row lists categories for columns A to D. Because the lookups below reverse the
            ' order, column A serves roughness class 4 and column D serves class 1.
            Dim kategorienBereich5() As Integer = {5, 4, 4, 3}
            Dim kategorienBereich4() As Integer = {5, 4, 3, 2}
            Dim kategorienBereich3() As Integer = {4, 3, 3, 2}

            Dim kat2_A As Integer = -1
            If zone < 6 Then
                kat2_A = 4
            Else
                kat2_A = 3
            End If

            Dim kat2_B As Integer = -1
            If zone < 6 Then
                kat2_B = 3
            Else
                kat2_B = 2
            End If

            ' Column C of range 2 is 5 in zone 5, 2 in the other zones up to 6, and -1 from zone
            ' 7.
            Dim kat2_C As Integer = -1
            If zone < 7 Then
                kat2_C = 2
                If zone = 5 Then
                    kat2_C = 5
                End If
            Else
                kat2_C = -1
            End If

            Dim kat2_D As Integer = -1
            If zone < 6 Then
                kat2_D = 2
            Else
                kat2_D = 1
            End If

            Dim kategorienBereich2() As Integer = {kat2_A, kat2_B, kat2_C, kat2_D}
            Dim kategorienBereich1() As Integer = {1, 1, 1, 1}

            ' Starts from the range 6 row, and at most one of the following tests replaces it for
            ' ranges 1 to 5.
            Dim expositionsKategorie(3) As Integer
            For i As Integer = 0 To 3
                Try
                    expositionsKategorie(i) = kategorienBereich6(i)
                    If abstandsbereich = 5 Then expositionsKategorie(i) = kategorienBereich5(i)
                    If abstandsbereich = 4 Then expositionsKategorie(i) = kategorienBereich4(i)
                    If abstandsbereich = 3 Then expositionsKategorie(i) = kategorienBereich3(i)
                    If abstandsbereich = 2 Then expositionsKategorie(i) = kategorienBereich2(i)
                    If abstandsbereich = 1 Then expositionsKategorie(i) = kategorienBereich1(i)
                Catch ex As Exception
                    Throw New Exception("" & ex.Message)
                End Try
            Next

            ' zmin
            Dim zMin_0 As Double = -1
            Dim zMin_1 As Double = -1
            Dim zMin_2 As Double = -1
            Dim zMin_3 As Double = -1
            Try
                ' Above zone 6, fixed indices 6, 4, 2 and 1 replace the category row, so -1
                ' entries produced for zones 7 to 9 are not used as indices. Any out-of-range
                ' index is rethrown with the original message.
                If windlastZone > 6 Then
                    zMin_0 = zMin(6)
                    zMin_1 = zMin(4)
                    zMin_2 = zMin(2)
                    zMin_3 = zMin(1)
                Else
                    ' The reversed order puts column D at index 0, matching roughness class 1 in
                    ' the later lookup.
                    zMin_0 = zMin(expositionsKategorie(3))
                    zMin_1 = zMin(expositionsKategorie(2))
                    zMin_2 = zMin(expositionsKategorie(1))
                    zMin_3 = zMin(expositionsKategorie(0))
                End If
            Catch ex As Exception
                Throw New Exception("" & ex.Message)
            End Try
            Dim zMinWerte() As Double = {zMin_0, zMin_1, zMin_2, zMin_3}

            ' z0
            Dim z0_0 As Double = -1
            Dim z0_1 As Double = -1
            Dim z0_2 As Double = -1
            Dim z0_3 As Double = -1
            Try
                If windlastZone > 6 Then
                    z0_0 = z0(6)
                    z0_1 = z0(4)
                    z0_2 = z0(2)
                    z0_3 = z0(1)
                Else
                    z0_0 = z0(expositionsKategorie(3))
                    z0_1 = z0(expositionsKategorie(2))
                    z0_2 = z0(expositionsKategorie(1))
                    z0_3 = z0(expositionsKategorie(0))
                End If
            Catch ex As Exception
                Throw New Exception("" & ex.Message)
            End Try
            Dim z0Werte() As Double = {z0_0, z0_1, z0_2, z0_3}

            ' kr
            Dim kT_0 As Double = -1
            Dim kT_1 As Double = -1
            Dim kT_2 As Double = -1
            Dim kT_3 As Double = -1
            Try
                ' The fixed terrain-factor indices above zone 6 are 6, 3, 1 and 1, unlike the 6,
                ' 4, 2, 1 used for zMin and z0.
                If windlastZone > 6 Then
                    kT_0 = kT(6)
                    kT_1 = kT(3)
                    kT_2 = kT(1)
                    kT_3 = kT(1)
                Else
                    kT_0 = kT(expositionsKategorie(3))
                    kT_1 = kT(expositionsKategorie(2))
                    kT_2 = kT(expositionsKategorie(1))
                    kT_3 = kT(expositionsKategorie(0))
                End If
            Catch ex As Exception
                Throw New Exception("" & ex.Message)
            End Try
            Dim kTWerte() As Double = {kT_0, kT_1, kT_2, kT_3}

            Dim lnWerte(3) As Double
            Try
                For j As Integer = 0 To 3
                    ' The height is clamped from below by zMin: with GOK 3 m, zMin 5 and z0 0.1,
                    ' the log is ln(5/0.1) = ln 50 ≈ 3.91.
                    If CDbl(m_Dach.GOK_m) > zMinWerte(j) Then
                        lnWerte(j) = Math.Log(CDbl(m_Dach.GOK_m) / z0Werte(j))
                    Else
                        lnWerte(j) = Math.Log(zMinWerte(j) / z0Werte(j))
                    End If
                Next
            Catch ex As Exception
                Throw New Exception("" & ex.Message)
            End Try

            ' Expositionskoeffizient
            Dim expositionsKoeffizienten(3) As Double
            Try
                For k As Integer = 0 To 3
                    ' ce = kT² · ln · (7 + ln); with kT 0.2 and ln(10/0.1) ≈ 4.605, this gives
                    ' 0.04 · 4.605 · 11.605 ≈ 2.138.
                    expositionsKoeffizienten(k) = kTWerte(k) ^ 2 * ct * lnWerte(k) * (7 + ct * lnWerte(k))
                Next
            Catch ex As Exception
                Throw New Exception("" & ex.Message)
            End Try

            Dim ce As Double = -1
            Try
                ' Roughness classes 1 to 4 select indices 0 to 3, so class 4 (terrain category 3
                ' or unknown) reads the coefficient built from column A.
                ce = expositionsKoeffizienten(rauhigkeitsklasse - 1)
            Catch ex As Exception
                If ce = -1 Then
                    Throw New Exception("")
                End If
            End Try

            Dim vRefWert As Double = -1
            Dim vb As Double = -1
            Try
                ' Wind zones 1 to 9 give indices 0 to 8 of the nine-entry table.
                vRefWert = vRef(windlastZone - 1)
                vb = vRefWert
            Catch ex As Exception
                Throw New Exception("" & ex.Message)
            End Try

            ' Bezugsstaudruck
            Dim qb As Double = -1
            Try
                ' A reference speed of 25 gives 625 / 1600 = 0.390625.
                qb = vb ^ 2 / 1600
            Catch ex As Exception
                Throw New Exception("")
            End Try

            ' Continuing the example, 2.138 · 0.390625 ≈ 0.835.
            ergebnis = ce * qb
            Return CDec(ergebnis)
        End Function

    End Class
End Namespace
