' Computes how far apart tilted module rows on a roof must stand so that one row does not shade
' the next, and how much roof the rows need. The constructor stores the geometry and immediately
' calls Verschattungsberechnen, which fills every result field once. The read-only properties only
' return those stored values, so other inputs need a new instance. The shared functions need no
' instance: one shortens a module's footprint by the tilt, and GetMindestabstand_m evaluates its
' own formula through the three degree-to-radian helpers.
Option Explicit On

Namespace Calnovia.Statik.Aufstaenderung

    Public Class Verschattungsberechnung

#Region "Eigenschaften"

        Private m_Breitengrad_Grad As Double

        Private m_Dachneigung_Gamma_Grad As Double

        Private m_Modulhoehe_H_M As Double

        Private m_Reihenlaenge_M As Double

        Private m_Reihenanzahl As Integer

        Private m_Anstellwinkel_Beta_Grad As Double 'Negativ oder Positiv

        ''' <summary>
        ''' Derived from the latitude alone; the roof slope is added to it just before the tangent,
        ''' so a steeper roof raises the angle and, below 90°, shortens the gap C.
        ''' </summary>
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

#End Region

#Region "Ergebnisse"

        Public ReadOnly Property Grundlinie_A_M As Double
            Get
                Return m_Grundlinie_A_M
            End Get
        End Property

        Public ReadOnly Property Mindestabstand_C_M As Double
            Get
                Return m_Mindestabstand_C_M
            End Get
        End Property

        Public ReadOnly Property Reihenteilung_D_M As Double
            Get
                Return m_Reihenteilung_D_M
            End Get
        End Property

#End Region

#Region "Konstruktor"

        Public Sub New(ByVal p_Breitengrad_Grad As Double, ByVal p_Dachneigung_Gamma_Grad As Double, _
                    ByVal p_Modulhoehe_H_M As Double, ByVal p_Reihenlaenge_M As Double, ByVal p_Reihenanzahl As Integer, _
                    ByVal p_Anstellwinkel_Beta_Grad As Double)

            Me.m_Breitengrad_Grad = p_Breitengrad_Grad
            Me.m_Dachneigung_Gamma_Grad = p_Dachneigung_Gamma_Grad
            Me.m_Modulhoehe_H_M = p_Modulhoehe_H_M
            Me.m_Reihenlaenge_M = p_Reihenlaenge_M
            Me.m_Reihenanzahl = p_Reihenanzahl
            Me.m_Anstellwinkel_Beta_Grad = p_Anstellwinkel_Beta_Grad

            Me.Verschattungsberechnen()

        End Sub

#End Region

#Region "Methoden"

        Private Sub Verschattungsberechnen()

            ' Worked example: H = 1 m, beta = 30°, latitude 50°, roof 0° give A = 0.866, B = 0.5,
            ' alpha = 16.5°, C = 0.5 / tan 16.5° ≈ 1.688 and D ≈ 2.554. A negative beta makes B
            ' and C negative.
            m_Grundlinie_A_M = m_Modulhoehe_H_M * Math.Cos(m_Anstellwinkel_Beta_Grad * Math.PI / 180)      'm
            m_SenkrechteHoehe_B_M = m_Modulhoehe_H_M * Math.Sin(m_Anstellwinkel_Beta_Grad * Math.PI / 180) 'm

            m_Verschattungswinkel_Alpha_Grad = 90 - m_Breitengrad_Grad - 23.5
            m_Mindestabstand_C_M = m_SenkrechteHoehe_B_M / Math.Tan(((m_Verschattungswinkel_Alpha_Grad + m_Dachneigung_Gamma_Grad) * Math.PI / 180))
            m_Reihenteilung_D_M = m_Grundlinie_A_M + m_Mindestabstand_C_M

            'Benötigte Dachfläche berechnen
            m_ModulflaecheNetto_QM = m_Modulhoehe_H_M * m_Reihenlaenge_M * m_Reihenanzahl

            m_BenoetigeDachbreite_M = m_Reihenlaenge_M
            ' Each row takes A and only the gaps between rows take C, so 3 rows with the numbers
            ' above need 3 · 0.866 + 2 · 1.688 ≈ 5.97 m.
            m_BenoetigeDachtiefe_M = m_Reihenanzahl * m_Grundlinie_A_M + (m_Reihenanzahl - 1) * m_Mindestabstand_C_M
            m_BenoetigeDachflaeche_QM = m_BenoetigeDachbreite_M * m_BenoetigeDachtiefe_M
            ' Double division does not throw: a row count or row length of 0 makes the net area 0
            ' and this ratio non-finite.
            m_DachflaecheModulflaeche = m_BenoetigeDachflaeche_QM / m_ModulflaecheNetto_QM

        End Sub

        ''' <summary>
        ''' Only the side lying along the tilt is shortened: Width when p_Hochkant is True,
        ''' otherwise Height. CInt rounds to the nearest integer, so 1000 mm at 30° becomes 866 mm.
        ''' </summary>
        Public Shared Function GetModulSize_mm(p_ModulSize_mm As Drawing.Size, p_Anstellwinkel_Grad As Integer, p_Hochkant As Boolean) As Drawing.Size

            Dim m_ygrad As Double
            Dim m_ergebnis As Drawing.Size

            'bei Anstellwinkel m_ergebnis ungleich 0 ist andere Breite durch schräg laufenden Modul nötig.

            'cos mod (modulbreite * cos Anstellwinkel * grad auf bogen) 
            m_ygrad = Math.PI / 180
            If (p_Hochkant) Then
                m_ergebnis = New Drawing.Size(CInt(p_ModulSize_mm.Width * Math.Cos(p_Anstellwinkel_Grad * m_ygrad)), p_ModulSize_mm.Height)
            Else
                m_ergebnis = New Drawing.Size(p_ModulSize_mm.Width, CInt(p_ModulSize_mm.Height * Math.Cos(p_Anstellwinkel_Grad * m_ygrad)))
            End If

            Return m_ergebnis

        End Function

        ''' <summary>
        ''' Each helper converts degrees to radians and returns the value as Decimal, which the Math
        ''' trigonometric calls take back as Double; getGamma accepts whole degrees only.
        ''' </summary>
        Public Shared Function getAlpha(ByVal anstellwinkel_grad As Double) As Decimal
            Return anstellwinkel_grad * Math.PI / 180
        End Function

        Public Shared Function getBeta(ByVal neigung_grad As Double) As Decimal
            Return neigung_grad * Math.PI / 180
        End Function

        Public Shared Function getGamma(ByVal einfallwinkel_grad As Integer) As Decimal
            Return einfallwinkel_grad * Math.PI / 180
        End Function

        ''' <summary>
        ''' The shading angle is rounded by CInt with banker's rounding, so 16.5 becomes 16: h =
        ''' 1000 mm, tilt 30°, roof 0° give 0.866 + 0.5 / tan 16° ≈ 2.61 m.
        ''' </summary>
        Public Shared Function GetMindestabstand_m(p_Modulhoehe_mm As Double, _
                                                  p_Dachneigung_Grad As Integer, _
                                                  p_Anstellwinkel_Grad As Integer, _
                                                  p_verschattungswinkel_Grad As Double) As Double

            Dim m_MindestAbstand As Double = 0.0
            Try

                ' With X = h·sin(tilt) − h·cos(tilt)·tan(roof), the result is
                ' h·cos(tilt)/cos(roof) + sin(roof)·X + cos(roof)·X / tan(roof + shading angle);
                ' on a flat roof it reduces to the instance's row pitch D, not its gap C.
                Dim Modulhoehe_m = p_Modulhoehe_mm / 1000

                'm_MindestAbstand ist der minimale Reihenabstand, damit in den Modulen keine Verschattungen entstehen.
                m_MindestAbstand = CDec( _
                    (Math.Cos(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m / Math.Cos(getBeta(p_Dachneigung_Grad)) _
                     + Math.Sin(getBeta(p_Dachneigung_Grad)) * (Math.Sin(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m _
                                                                   - Math.Cos(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m _
                                                                   * Math.Tan(getBeta(p_Dachneigung_Grad))) _
                     + Math.Cos(getBeta(p_Dachneigung_Grad)) * (Math.Sin(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m _
                                                                   - Math.Cos(getAlpha(p_Anstellwinkel_Grad)) * Modulhoehe_m _
                                                                   * Math.Tan(getBeta(p_Dachneigung_Grad))) _
                     / Math.Tan(getBeta(p_Dachneigung_Grad) + getGamma(CInt(p_verschattungswinkel_Grad)))))

            Catch ex As Exception
                ' Double math gives Infinity or NaN instead of throwing, but CDec throws
                ' OverflowException on those values. Such inputs, for example a tangent of 0, end
                ' here and the exception is passed on to the caller.
                Console.WriteLine(ex.Message + ":" + ex.StackTrace)
                Throw
            End Try

            Return m_MindestAbstand

        End Function

#End Region

    End Class

End Namespace
