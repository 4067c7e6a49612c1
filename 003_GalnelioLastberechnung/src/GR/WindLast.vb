' Computes a wind velocity pressure from a site's terrain category and a roof's height above
' ground. It uses shared static tables for roughness length, minimum height and basic wind speed.
' From these it derives the roughness factor kr and the log-profile coefficient cr, then the mean
' speed and the turbulence intensity, and combines them as (1 + 7·Iv)·0.5·1.25·vm²/1000. Every
' table lookup indexes by category and falls back to the last entry when the index is out of
' range.
Imports Galnelio.Interface.Statik

Namespace GR
    Friend Class Windlast
        Inherits Galnelio.Lastberechnung.Windlast

#Region "Konstruktor"

        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal p_Standort As Galnelio.Interface.Statik.IStandort, _
                       ByVal p_Dach As Galnelio.Interface.Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.new(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
        End Sub

#End Region

#Region "Methoden"

        Public Overrides Function berechne() As Decimal
            ' A category of -1 is returned as the result -1 instead of a pressure.
            If m_Standort.GelaendeKategorie = -1 Then
                Return -1
            End If

            Dim ivz As Decimal = Me.getIvz(m_Dach, m_Standort)
            Dim vmz As Double = Me.getvmz(m_Dach, m_Standort)

            ' Example: category 2 at 10 m gives kr 0.19, cr 0.19·ln(200) ≈ 1.007, vm ≈ 27.18 and
            ' Iv ≈ 0.189, so qbz ≈ 2.32·0.625·738.8/1000 ≈ 1.07.
            Dim qbz = (1 + 7 * ivz) * 0.5 * 1.25 * Math.Pow(vmz, 2) / 1000

            Return qbz
        End Function

        Private Function getIvz(ByVal p_Dach As IDach, ByVal p_Standort As IStandort) As Decimal
            ' The basic speed cancels, so this is kr/cr, which equals 1/ln(z/z0) with z clamped to
            ' zmin.
            Return (Me.getRegelWindLastVonZone(p_Standort) * Me.getkr(p_Standort)) / (Me.getRegelWindLastVonZone(p_Standort) * Me.getCrz(p_Dach, p_Standort))
        End Function

        Private Function getvmz(ByVal p_Dach As IDach, ByVal p_Standort As IStandort) As Double
            Return Convert.ToDouble(Me.getCrz(p_Dach, p_Standort) * Me.getRegelWindLastVonZone(p_Standort))
        End Function

        Private Function getCrz(ByVal p_Dach As IDach, ByVal p_Standort As IStandort) As Decimal
            ' Heights at or below zmin use zmin, so cr never falls below its value at that height.
            If p_Dach.GOK_m > Me.getZmin(p_Standort) Then
                Return Me.getkr(p_Standort) * Math.Log(Convert.ToDouble(p_Dach.GOK_m / Me.getZo(p_Standort)))
            End If

            Return Me.getkr(p_Standort) * Math.Log(Convert.ToDouble(Me.getZmin(p_Standort) / Me.getZo(p_Standort)))
        End Function

        Protected Overridable Function getRegelWindLastVonZone(ByVal p_Standort As IStandort) As Decimal
            Try
                Return DirectCast(regelWindLastNachZone, Double())(p_Standort.GelaendeKategorie)
            Catch ex As Exception
                ' The fallback index comes from the length of Zo. All three tables have five
                ' entries, so it is 4.
                Return DirectCast(regelWindLastNachZone, Double())(DirectCast(Zo, Array).Length - 1)
            End Try
        End Function

        Private Function getkr(ByVal p_Standort As IStandort) As Decimal
            Return 0.19 * ((Me.getZo(p_Standort) / 0.05) ^ 0.07)
        End Function

        Private Function getZmin(ByVal p_Standort As IStandort) As Decimal
            Try
                Return DirectCast(Zmin, Double())(p_Standort.GelaendeKategorie)
            Catch ex As Exception
                Return DirectCast(Zmin, Double())(DirectCast(Zo, Array).Length - 1)
            End Try
        End Function

        Private Function getZo(ByVal p_Standort As IStandort) As Decimal
            Try
                Return DirectCast(Zo, Double())(p_Standort.GelaendeKategorie)
            Catch ex As Exception
                Return DirectCast(Zo, Double())(DirectCast(Zo, Array).Length - 1)
            End Try
        End Function

#End Region

#Region "Eigenschaften"

        Private Shared Zo As Object = New Double() {0.003, 0.01, 0.05, 0.3, 1}
        Private Shared Zmin As Object = New Double() {1, 1, 2, 5, 10}

        Private Shared regelWindLastNachZone As Object = New Double() {27, 27, 27, 27, 27}
#End Region

    End Class
End Namespace
