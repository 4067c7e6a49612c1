' Computes a wind load. berechne first derives a gust pressure by applying a height-dependent
' power law to a base value for the wind-load zone. When the roof height is at most 25 and the
' simplified German calculation is enabled, it also looks up a table value and returns the smaller
' of the two. The shared constructor fills the zone array and the three-dimensional table once.
' Both helpers are shared and read only these arrays and their arguments.
Namespace DE
    Friend Class Windlast
        Inherits Galnelio.Lastberechnung.Windlast

        ''' <summary>
        ''' Base values per wind-load zone, indexed by m_Standort.WindlastZone from 0 to 3. They are
        ''' held as Object and cast to Decimal() when read.
        ''' </summary>
        Private Shared c_qref As Object
        ''' <summary>
        ''' Table indexed by terrain layer (0 or 1), zone (0 to 3) and height band (0 to 2). It is
        ''' stored as Object, so indexing it is late-bound.
        ''' </summary>
        Private Shared vereinfachteWerte As Object

        ''' <summary>
        ''' Runs once before the class is first used, so both arrays are ready for every instance.
        ''' </summary>
        Shared Sub New()

            c_qref = {0.3164D, 0.3906D, 0.4727D, 0.5625D}

            Dim werte(,,) As Decimal = {{{0.5D, 0.65D, 0.75D}, {0.65D, 0.8D, 0.9D}, {0.8D, 0.95D, 1.1D}, {0.95D, 1.15D, 1.3D}}, {{0.5D, 0.65D, 0.75D}, {0.85D, 1D, 1.1D}, {1.05D, 1.15D, 1.3D}, {1.25D, 1.4D, 1.55D}}}

            vereinfachteWerte = werte


        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Standort As Galnelio.Interface.Statik.IStandort,
                       ByVal p_Dach As Galnelio.Interface.Statik.IDach,
                       ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)


        End Sub

        Public Overrides Function berechne() As Decimal


            Dim Windlast As Decimal
            Dim BezugsHoeheIndex As Integer
            Dim tempWindlast As Decimal
            Dim BezugsHoehe As Decimal

            ' The height-based gust pressure is always computed first and stays the result unless
            ' a smaller table value replaces it. Example: category 0, zone 2 and height 12 give
            ' 2.3 × 0.4727 × 1.2^0.27 ≈ 1.142.
            Windlast = Me.berechneBoeenGeschwindigkeitsdruck(Me.m_Standort.GelaendeKategorie, CType(c_qref, Decimal())(Me.m_Standort.WindlastZone), Me.m_Dach.GOK_m)

            If (Me.m_Dach.GOK_m <= 25) Then
                If (Me.m_IstVereinfachteBerechnungDeutschland) Then

                    BezugsHoeheIndex = -1
                    BezugsHoehe = Me.m_Dach.GOK_m

                    ' The height bands overlap at 10 and 18, and the first matching branch wins,
                    ' so 10 falls into band 0 and 18 into band 1.
                    If (BezugsHoehe <= 10) Then
                        BezugsHoeheIndex = 0
                    ElseIf (BezugsHoehe >= 10 AndAlso BezugsHoehe <= 18) Then
                        BezugsHoeheIndex = 1
                    ElseIf (BezugsHoehe >= 18 AndAlso BezugsHoehe <= 25) Then
                        BezugsHoeheIndex = 2
                    End If

                    ' -1 marks that no table value was read, so the comparison below is skipped.
                    tempWindlast = -1
                    If (BezugsHoeheIndex > -1) Then
                        tempWindlast = Me.getEinfachenWertAusTabelle(Me.m_Standort.GelaendeKategorie, Me.m_Standort.WindlastZone, BezugsHoeheIndex)
                    End If

                    If (tempWindlast > -1) Then
                        ' Continuing the example, the table gives 1.15 for category 0, zone 2 and
                        ' band 1. That is not below 1.142, so the computed value is kept.
                        If (tempWindlast < Windlast) Then
                            Return tempWindlast
                        End If
                    End If
                End If
            End If

            Return Windlast


        End Function

        Private Shared Function getEinfachenWertAusTabelle(ByVal p_Gelaendekategorie As Integer,
                                                           ByVal p_Windlastzone As Integer,
                                                           ByVal p_GebaeudeHoehenIndex As Integer) As Object

            ' Terrain category 0 reads layer 1, and every other category reads layer 0. A zone
            ' above 3 lies outside the array bounds and raises an exception.
            Dim index As Integer = -1
            Select Case p_Gelaendekategorie
                Case 0
                    index = 1
                Case Else
                    index = 0
            End Select

            Return vereinfachteWerte(index, p_Windlastzone, p_GebaeudeHoehenIndex)
        End Function

        Private Shared Function berechneBoeenGeschwindigkeitsdruck(ByVal p_Gelaendekategorie As Integer,
                                                                   ByVal p_Qref As Decimal,
                                                                   ByVal p_BezugsHoehe As Decimal) As Object
            Dim qref As Decimal
            Dim newBezugsHoehe As Decimal
            Dim newBezugsHoeheBinnenland As Decimal

            ' -1 is returned when the category is outside 0 to 4 or the height exceeds 300.
            qref = -1

            Select Case p_Gelaendekategorie
                Case 0, 1, 2
                    newBezugsHoehe = p_BezugsHoehe
                    ' Up to the lower height limit (4 here, 7 for categories 3 and 4) the pressure
                    ' is a flat multiple of the zone value. Above it, a power of height/10
                    ' applies, with a different exponent beyond 50. Boundary heights go to the
                    ' earlier branch.
                    If (newBezugsHoehe <= 4) Then
                        qref = 1.8 * p_Qref
                    ElseIf (newBezugsHoehe >= 4 AndAlso newBezugsHoehe <= 50) Then
                        qref = 2.3 * p_Qref * ((p_BezugsHoehe / 10) ^ (0.27))
                    ElseIf (newBezugsHoehe >= 50 AndAlso newBezugsHoehe <= 300) Then
                        qref = 2.6 * p_Qref * ((p_BezugsHoehe / 10) ^ (0.19))
                    End If
                Case 3, 4
                    newBezugsHoeheBinnenland = p_BezugsHoehe
                    If (newBezugsHoeheBinnenland <= 7) Then
                        qref = 1.5 * p_Qref
                    ElseIf (newBezugsHoeheBinnenland >= 7 AndAlso newBezugsHoeheBinnenland <= 50) Then
                        qref = 1.7 * p_Qref * ((p_BezugsHoehe / 10) ^ (0.37))
                    ElseIf (newBezugsHoeheBinnenland >= 50 AndAlso newBezugsHoeheBinnenland <= 300) Then
                        qref = 2.1 * p_Qref * ((p_BezugsHoehe / 10) ^ (0.24))
                    End If
            End Select

            Return qref


        End Function
    End Class
End Namespace
