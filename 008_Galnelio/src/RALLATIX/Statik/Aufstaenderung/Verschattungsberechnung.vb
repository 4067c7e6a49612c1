' Works out how far apart tilted module rows on a sloped roof must stand so that one row's shadow
' stays off the next, using a sun elevation derived from latitude, and how much roof the whole
' layout then needs. The constructor stores the geometry and runs Verschattungsberechnen once, so
' every derived value is fixed when the object is created. The shared helpers need no instance:
' one shortens a module outline by its tilt, and GetMindestabstand_mm computes a gap using the
' getAlpha/getBeta/getGamma degree-to-radian conversions.
Imports System.Math

Namespace RALLATIX.Statik.Aufstaenderung
 Public Class Verschattungsberechnung

    Private m_Breitengrad_Grad As Double
    Private m_Dachneigung_Gamma_Grad As Double
    Private m_Modulhoehe_H_M As Double
    Private m_Reihenlaenge_M As Double
    Private m_Reihenanzahl As Integer

    Private m_Anstellwinkel_Beta_Grad As Double


    Private m_Verschattungswinkel_Alpha_Grad As Double
    Private m_Grundlinie_A_M As Double
    Private m_SenkrechteHoehe_B_M As Double
    Private m_Mindestabstand_C_M As Double
    Private m_Reihenteilung_D_M As Double
    Private m_ModulflaecheNetto_QM As Double
    Private m_BenoetigeDachbreite_M As Double
    Private m_BenoetigeDachtiefe_M As Double
    Private m_BenoetigeDachflaeche_QM As Double

    Private m_DachflaecheModulflaeche As Double

    ''' <summary>
    ''' Inputs are not checked, and the derived values are never recomputed, so a different geometry
    ''' needs a new instance.
    ''' </summary>
    Sub New(ByVal p_Breitengrad_Grad As Double, ByVal p_Dachneigung_Gamma_Grad As Double, ByVal p_Modulhoehe_H_M As Double, ByVal p_Reihenlaenge_M As Double, ByVal p_Reihenanzahl As Integer, ByVal p_Anstellwinkel_Beta_Grad As Double)

      Me.m_Reihenanzahl = p_Reihenanzahl
      Me.m_Breitengrad_Grad = p_Breitengrad_Grad
      Me.m_Anstellwinkel_Beta_Grad = p_Anstellwinkel_Beta_Grad
      Me.m_Dachneigung_Gamma_Grad = p_Dachneigung_Gamma_Grad
      Me.m_Modulhoehe_H_M = p_Modulhoehe_H_M
      Me.m_Reihenlaenge_M = p_Reihenlaenge_M

      Me.Verschattungsberechnen()

    End Sub

    Public ReadOnly Property Grundlinie_A_M() As Double
      Get
        Return Me.m_Grundlinie_A_M
      End Get
    End Property

    Public ReadOnly Property Mindestabstand_C_M() As Double
      Get
        Return m_Mindestabstand_C_M
      End Get
    End Property

    Public ReadOnly Property Reihenteilung_D_M() As Double
      Get
        Return m_Reihenteilung_D_M
      End Get
    End Property

    Private Sub Verschattungsberechnen()
      ' Sun elevation is 90 minus latitude minus 23.5, so latitude 50 gives 16.5 degrees.
      Me.m_Verschattungswinkel_Alpha_Grad = (90 - m_Breitengrad_Grad) - 23.5

      m_Grundlinie_A_M = m_Modulhoehe_H_M * Cos(m_Anstellwinkel_Beta_Grad * Math.PI / 180)
      m_SenkrechteHoehe_B_M = m_Modulhoehe_H_M * Sin(m_Anstellwinkel_Beta_Grad * Math.PI / 180)
      ' The raised edge height B is spread by the elevation plus roof slope: height 1, tilt 30,
      ' latitude 50 and slope 0 give B 0.5 and C 0.5/0.296 ≈ 1.69, so pitch D ≈ 0.866 + 1.69 ≈
      ' 2.55.
      m_Mindestabstand_C_M = m_SenkrechteHoehe_B_M / Tan((m_Verschattungswinkel_Alpha_Grad + m_Dachneigung_Gamma_Grad) * Math.PI / 180)
      m_Reihenteilung_D_M = m_Grundlinie_A_M + m_Mindestabstand_C_M

      m_BenoetigeDachbreite_M = m_Reihenlaenge_M
      ' Each row needs its base line, but gaps lie only between rows, hence n−1; three rows in the
      ' example give about 5.97.
      m_BenoetigeDachtiefe_M = Me.m_Reihenanzahl * m_Grundlinie_A_M + (m_Reihenanzahl - 1) * m_Mindestabstand_C_M

      m_BenoetigeDachflaeche_QM = m_BenoetigeDachbreite_M * m_BenoetigeDachtiefe_M

      Me.m_ModulflaecheNetto_QM = Me.m_Modulhoehe_H_M * Me.m_Reihenlaenge_M * Me.m_Reihenanzahl

      m_DachflaecheModulflaeche = m_BenoetigeDachflaeche_QM / m_ModulflaecheNetto_QM

    End Sub

    ''' <summary>
    ''' Only the side along the tilt is shortened by the cosine, and CInt rounds to whole
    ''' millimetres: 1700 at 30 degrees becomes 1472.
    ''' </summary>
    Public Shared Function GetModulSize_mm(ByVal p_ModulSize_mm As Size, ByVal p_Anstellwinkel_Grad As Integer, ByVal p_Hochkant As Boolean) As Size

      If p_Hochkant = True Then
        Return New Size(p_ModulSize_mm.Width, CInt(p_ModulSize_mm.Height * Math.Cos(p_Anstellwinkel_Grad * (Math.PI / 180))))
      Else
        Return New Size(CInt(p_ModulSize_mm.Width * Math.Cos(p_Anstellwinkel_Grad * (Math.PI / 180))), p_ModulSize_mm.Height)
      End If

    End Function

    Public Shared Function getAlpha(ByVal anstellwinkel_grad As Double) As Decimal

      Return CDec(anstellwinkel_grad * (Math.PI / 180))

    End Function

    Public Shared Function getBeta(ByVal neigung_grad As Double) As Decimal

      Return CDec(neigung_grad * (Math.PI / 180))

    End Function

    Public Shared Function getGamma(ByVal einfallwinkel_grad As Integer) As Decimal

      Return CDec(einfallwinkel_grad * (Math.PI / 180))

    End Function

    Public Shared Function GetMindestabstand_mm(ByVal p_Modulhoehe_mm As Double, ByVal p_Dachneigung_Grad As Integer, ByVal p_Anstellwinkel_Grad As Integer, ByVal p_verschattungswinkel_Grad As Double) As Double

      Try

        ' All lengths below scale with Modulhoehe_m, so the result is in metres.
        Dim Modulhoehe_m As Double = p_Modulhoehe_mm / 1000.0

        ' CInt rounds the sun angle to whole degrees; with slope 0 this reduces to cos α·l + sin
        ' α·l/tan γ, so tilt 30, 1000 mm and sun 20 give 0.866 + 0.5/0.364 ≈ 2.24.
        Return CDec(Cos(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m / Cos(getBeta(p_Dachneigung_Grad)) + Sin(getBeta(p_Dachneigung_Grad)) * (Sin(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m - Cos(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m * Tan(getBeta(p_Dachneigung_Grad))) + Cos(getBeta(p_Dachneigung_Grad)) * (Sin(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m - Cos(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m * Tan(getBeta(p_Dachneigung_Grad))) / (Tan(getBeta(p_Dachneigung_Grad) + CDec(getGamma(CInt(p_verschattungswinkel_Grad))))))

      Catch ex As Exception
        ' Any exception, including CDec overflowing when tan(β+γ) is zero, is only written to the
        ' console.
        Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
      End Try

      ' Reached only after an exception, so callers get 0.0 instead of a gap.
      Return 0.0 ' Calculation sample:  C = cos(α) * (l1) / cos(β) + sin(β) * (sin(α) * l1 - cos(α) * l1 * tan(β)) + cos(β) * (sin(α) * l1 - cos(α) * l1 * tan(β)) / (tan(β + γ))
      ' α: Alpha, Anstellwinkel der Module
      ' β: Beta, Dachneigung des Hausdaches
      ' γ: Gamma, Verschattungswinkel (Einfallswinkel des Sonnenstrahls)
      ' C: Mindestabstand zwischen den Aufständerungen 

    End Function

  End Class
End Namespace
