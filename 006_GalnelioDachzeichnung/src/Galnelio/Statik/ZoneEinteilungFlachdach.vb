' Flat-roof variant of the zone split. After the base constructor sets all four zone sizes, its
' own UpdateEinteilungen replaces the two outer sizes with the a1/a2 limits, and the inner sizes
' keep their base values. Its IstInRandbereich combines the corners, the base edge zones and
' inner-size strips along all four sides.
Option Strict On
Option Explicit On

Imports Galnelio.Dachzeichnung
Namespace Global.Galnelio.Statik
Public Class ZoneEinteilungFlachdach
    Inherits ZoneEinteilung
    '============================================================================'
    ' Properties
    '============================================================================'
    Public Const OptionalRandLinks_m As Decimal = 1.5D
    Public Const OptionalRandRechts_m As Decimal = 1.5D
    Public Const OptionalRandOben_m As Decimal = 1.2D
    Public Const OptionalRandUnten_m As Decimal = 1.2D
    ''' <summary>
    ''' The smaller of a fifth of the height and a tenth of the depth; height 8000 and depth 20000
    ''' give min(1600, 2000) = 1600.
    ''' </summary>
    Public Shared ReadOnly Property a1_mm(ByVal p_gebHoehe_mm As Decimal, ByVal p_gebTiefe_mm As Double) As Decimal
        Get
            Return CDec(Math.Min(CDbl(p_gebHoehe_mm) * 0.2, p_gebTiefe_mm * 0.1))
        End Get
    End Property
    ''' <summary>
    ''' Same rule as a1_mm, with the width in place of the depth.
    ''' </summary>
    Public Shared ReadOnly Property a2_mm(ByVal p_gebHoehe_mm As Decimal, ByVal p_gebBreite_mm As Double) As Decimal
        Get
            Return CDec(Math.Min(CDbl(p_gebHoehe_mm) * 0.2, p_gebBreite_mm * 0.1))
        End Get
    End Property
    '----------------------------------------------------------------------------'

    Public Sub New(ByVal p_Dachbreite_mm As Double, ByVal p_Dachhoehe_mm As Double, ByVal p_DachhoeheUeberGOK As Double, ByVal p_Dachneigung_Grad As Double)
        ' The base constructor first runs the base's private UpdateEinteilungen, which fills the
        ' inner sizes that the call below leaves untouched.
        MyBase.New(p_Dachbreite_mm, p_Dachhoehe_mm, p_DachhoeheUeberGOK, p_Dachneigung_Grad)
        UpdateEinteilungen()
    End Sub
    '----------------------------------------------------------------------------'

    '============================================================================'
    ' Methods
    '============================================================================'
    Protected Overloads Sub UpdateEinteilungen()
        ' Roof height is passed as a1's depth and roof width as a2's width. Because the base
        ' corner tests read these fields, they use the flat-roof outer sizes.
        m_BreiteAussen_mm = CDbl(a1_mm(CDec(m_DachhoeheUeberGOK), m_Dachhoehe_mm))
        m_HoeheAussen_mm = CDbl(a2_mm(CDec(m_DachhoeheUeberGOK), m_Dachbreite_mm))
    End Sub

    ''' <summary>
    ''' Shadows rather than overrides, so a call through a ZoneEinteilung-typed reference runs the
    ''' base version without these extra checks.
    ''' </summary>
    Public Overloads Function IstInRandbereich(ByVal p_RoofLeft_mm As Double, ByVal p_RoofRight_mm As Double, ByVal p_RoofTop_mm As Double, ByVal p_RoofBottom_mm As Double, ByVal p_Punkt_in_mm As PointF) As Boolean

        If IstInEckbereich(p_RoofLeft_mm, p_RoofRight_mm, p_RoofTop_mm, p_RoofBottom_mm, p_Punkt_in_mm) Then 'in einem eckbereich drin
            Return True
        End If

        If MyBase.IstInRandbereich(p_RoofLeft_mm, p_RoofRight_mm, p_RoofTop_mm, p_RoofBottom_mm, p_Punkt_in_mm) Then
            Return True
        End If

        ' Measured down from the top edge, the only test here that reads p_RoofTop_mm.
        If (p_Punkt_in_mm.Y - p_RoofTop_mm < m_HoeheInnen_mm) Then 'ganz oben 
            Return True
        End If

        If (p_RoofBottom_mm - p_Punkt_in_mm.Y < m_HoeheInnen_mm) Then 'ganz unten
            Return True
        End If

        If (p_RoofRight_mm - p_Punkt_in_mm.X < m_BreiteInnen_mm) Then 'ganz rechts
            Return True
        End If

        If (p_Punkt_in_mm.X - p_RoofLeft_mm < m_BreiteInnen_mm) Then 'ganz links
            Return True
        End If

        ' Reached only when the point is at least the inner width from both sides and at least the
        ' inner height from the top and bottom.
        Return False

    End Function
    '----------------------------------------------------------------------------'
End Class
End Namespace
