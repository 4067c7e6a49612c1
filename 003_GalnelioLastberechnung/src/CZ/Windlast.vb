' Computes a wind pressure value for a site and roof from the site's terrain category and the roof
' height above ground. The static constructor fills three parallel five-entry tables, indexed by
' category, with roughness length, minimum height and a reference wind value. berechne combines
' getvmz and getIvz, which both rest on getCrz and getkr, and through them on the table getters.
Namespace CZ
Friend Class Windlast
    Inherits Galnelio.Lastberechnung.Windlast

    ''' <summary>
    ''' Declared without a type, so each getter casts to Double() before indexing; entries line up
    ''' by category 0 to 4.
    ''' </summary>
    Private Shared Zo, Zmin, regelWindLastNachZone
    Shared Sub New()
        Zo = New Double() {0.003, 0.01, 0.05, 0.3, 1}
        Zmin = New Double() {1, 1, 2, 5, 10}
        regelWindLastNachZone = New Double() {22.5, 25, 27.5, 30, 36}
    End Sub
    Public Sub New()
        MyBase.New()

    End Sub
    Public Sub New(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort, ByVal p_Dach As Galnelio.[Interface].Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
        MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)

    End Sub

    Public Overrides Function berechne() As Decimal
        ' Only exactly -1 returns early; other out-of-range categories reach the getters'
        ' fallbacks instead.
        If Me.m_Standort.GelaendeKategorie = -1 Then Return -1

        ' Category 2 with a 10 m roof gives cr ≈ 1.007, vm ≈ 27.68, Iv ≈ 0.189, so (2.321 · 0.625
        ' · 766.3) / 1000 ≈ 1.11.
        Return ((1 + 7 * Me.getIvz(Me.m_Dach, Me.m_Standort)) * 0.5 * 1.25 * Me.getvmz(Me.m_Dach, Me.m_Standort) ^ 2) / 1000
    End Function

    Private Function getIvz(ByVal p_Dach As Galnelio.[Interface].Statik.IDach, ByVal p_Standort As Galnelio.[Interface].Statik.IStandort) As Decimal
        ' The reference value cancels, so the result equals getkr divided by getCrz.
        Return (Me.getRegelWindLastVonZone(p_Standort) * Me.getkr(p_Standort)) / (Me.getRegelWindLastVonZone(p_Standort) * Me.getCrz(p_Dach, p_Standort))
    End Function
    Private Function getvmz(ByVal p_Dach As Galnelio.[Interface].Statik.IDach, ByVal p_Standort As Galnelio.[Interface].Statik.IStandort) As Double
        Return Me.getCrz(p_Dach, p_Standort) * Me.getRegelWindLastVonZone(p_Standort)
    End Function
#Region "Teilfunktionen"
    Private Function getCrz(ByVal p_Dach As Galnelio.[Interface].Statik.IDach, ByVal p_Standort As Galnelio.[Interface].Statik.IStandort) As Decimal
        ' Heights at or below the minimum use the minimum, so a 1 m roof in category 2 uses ln(2 /
        ' 0.05).
        If p_Dach.GOK_m <= Me.getZmin(p_Standort) Then Return Me.getkr(p_Standort) * Math.Log(Me.getZmin(p_Standort) / Me.getZo(p_Standort))
        Return Me.getkr(p_Standort) * Math.Log(p_Dach.GOK_m / Me.getZo(p_Standort))
    End Function
    ''' <summary>
    ''' Givt den Referenzwert der Windlast
    ''' </summary>
    Protected Overridable Function getRegelWindLastVonZone(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort) As Decimal
        Try
            Return CType(regelWindLastNachZone, Double())(p_Standort.GelaendeKategorie)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            ' Any failed lookup, such as index 5, returns the last entry, 36.
            Return CType(regelWindLastNachZone, Double())(CType(Zo, Array).Length - 1)
        End Try
    End Function
    ''' <summary>
    ''' Givt Faktor Kr abhängig von Gelände-Kategorei
    ''' </summary>
    Private Function getkr(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort) As Decimal
        ' Category 2 (z0 0.05) gives exactly 0.19; category 0 gives about 0.156.
        Return 0.19 * (Me.getZo(p_Standort) / 0.05) ^ 0.07
    End Function
    Private Function getZmin(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort) As Decimal
        Try
            Return CType(Zmin, Double())(p_Standort.GelaendeKategorie)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            ' The fallback index comes from Zo's length, which equals Zmin's length of five.
            Return CType(Zmin, Double())(CType(Zo, Array).Length - 1)
        End Try
    End Function
    ''' <summary>
    ''' Zo(m) ist die Rauigkeitslänge
    ''' </summary>
    Private Function getZo(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort) As Decimal
        Try
            Return CType(Zo, Double())(p_Standort.GelaendeKategorie)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Return CType(Zo, Double())(CType(Zo, Array).Length - 1)
        End Try
    End Function
#End Region
End Class
End Namespace
