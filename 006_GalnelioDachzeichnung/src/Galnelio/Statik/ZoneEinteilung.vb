' Splits a roof face into corner and edge zones. The constructor stores the roof's width, height,
' height above ground and pitch, and UpdateEinteilungen then derives an outer and an inner zone
' width and height from them. IstInEckbereich and IstInRandbereich test a point against these four
' sizes. Each test measures the point's distance from the left or right edge and its distance
' RoofBottom − Y. The sizes are computed only in the value constructor, so the tests depend on it
' having run.
Option Strict On
Option Explicit On

Imports Galnelio.Dachzeichnung
Namespace Global.Galnelio.Statik
Public Class ZoneEinteilung
    '============================================================================'
    ' Properties
    '============================================================================'
    Protected m_Dachbreite_mm As Double
    ''' <summary>
    ''' Roof height, doubled before being capped, so the zone heights scale with twice this value.
    ''' </summary>
    Protected m_Dachhoehe_mm As Double
    ''' <summary>
    ''' Height above ground level; twice this value caps both the base width and the base height of
    ''' the zones.
    ''' </summary>
    Protected m_DachhoeheUeberGOK As Double
    ''' <summary>
    ''' Pitch in degrees, converted to radians so the zone heights can be stretched by 1/cos.
    ''' </summary>
    Protected m_Dachneigung_Grad As Double
    '----------------------------------------------------------------------------'

    Protected m_BreiteAussen_mm As Double
    ''' <summary>
    ''' A quarter of the capped base width, paired with HoeheInnen_mm in the wide, low corner tests.
    ''' </summary>
    Public ReadOnly Property BreiteAussen_mm As Double
        Get
            Return m_BreiteAussen_mm
        End Get
    End Property
    '----------------------------------------------------------------------------'

    Protected m_BreiteInnen_mm As Double
    ''' <summary>
    ''' A tenth of the capped base width, paired with HoeheAussen_mm in the narrow, tall corner
    ''' tests.
    ''' </summary>
    Public ReadOnly Property BreiteInnen_mm As Double
        Get
            Return m_BreiteInnen_mm
        End Get
    End Property
    '----------------------------------------------------------------------------'

    Protected m_HoeheAussen_mm As Double
    Public ReadOnly Property HoeheAussen_mm As Double
        Get
            Return m_HoeheAussen_mm
        End Get
    End Property
    '----------------------------------------------------------------------------'

    Protected m_HoeheInnen_mm As Double
    Public ReadOnly Property HoeheInnen_mm As Double
        Get
            Return m_HoeheInnen_mm
        End Get
    End Property
    '----------------------------------------------------------------------------'


    '============================================================================'
    ' Methods
    '============================================================================'
    Private Sub UpdateEinteilungen()
        ' Example: width 12000, height 5000, height above ground 8000 and pitch 30 give breite =
        ' min(12000, 16000) = 12000, so BreiteAussen is 3000 and BreiteInnen is 1200.
        Dim breite As Double = Math.Min(m_Dachbreite_mm, 2 * m_DachhoeheUeberGOK)
        ' With the same numbers, hoehe = min(10000, 16000) = 10000.
        Dim hoehe As Double = Math.Min(m_Dachhoehe_mm * 2, 2 * m_DachhoeheUeberGOK)
        m_BreiteAussen_mm = breite / 4
        m_BreiteInnen_mm = breite / 10.0
        ' Dividing by cos(pitch) turns a plan height into a length along the slope, so 10000 / 4 /
        ' cos 30° ≈ 2887 and the next line gives ≈ 1155. A pitch near 90 degrees drives the cosine
        ' toward zero and makes both heights grow without bound.
        m_HoeheAussen_mm = hoehe / 4 / Math.Cos(m_Dachneigung_Grad * Math.PI / 180)
        m_HoeheInnen_mm = hoehe / 10.0 / Math.Cos(m_Dachneigung_Grad * Math.PI / 180)
    End Sub

    Public Function IstInEckbereich(ByVal p_RoofLeft_mm As Double, ByVal p_RoofRight_mm As Double, ByVal p_RoofTop_mm As Double, ByVal p_RoofBottom_mm As Double, ByVal p_Punkt_in_mm As PointF) As Boolean

        ' Every test uses strict less-than, so a point exactly on a zone border is not in that
        ' corner. The first two shapes are narrow and tall (inner width, outer height); the last
        ' two are wide and low (outer width, inner height).
        If (p_Punkt_in_mm.X - p_RoofLeft_mm < m_BreiteInnen_mm And p_RoofBottom_mm - p_Punkt_in_mm.Y < m_HoeheAussen_mm) Then 'oben links
            Return True
        End If

        If (p_RoofRight_mm - p_Punkt_in_mm.X < m_BreiteInnen_mm And p_RoofBottom_mm - p_Punkt_in_mm.Y < m_HoeheAussen_mm) Then 'oben rechts
            Return True
        End If

        If (p_Punkt_in_mm.X - p_RoofLeft_mm < m_BreiteAussen_mm And p_RoofBottom_mm - p_Punkt_in_mm.Y < m_HoeheInnen_mm) Then 'unten links
            Return True
        End If

        If (p_RoofRight_mm - p_Punkt_in_mm.X < m_BreiteAussen_mm And p_RoofBottom_mm - p_Punkt_in_mm.Y < m_HoeheInnen_mm) Then 'unten rechts 
            Return True
        End If

        Return False

    End Function


    Public Function IstInRandbereich(ByVal p_RoofLeft_mm As Double, ByVal p_RoofRight_mm As Double, ByVal p_RoofTop_mm As Double, ByVal p_RoofBottom_mm As Double, ByVal p_Punkt_in_mm As PointF) As Boolean

        ' Side strips within the inner width count once the point is more than the outer height
        ' from the bottom. A point at exactly that height passes neither this test nor the
        ' matching corner test.
        If (p_Punkt_in_mm.X - p_RoofLeft_mm < m_BreiteInnen_mm And p_RoofBottom_mm - p_Punkt_in_mm.Y > m_HoeheAussen_mm) Then 'oben links
            Return True
        End If

        If (p_RoofRight_mm - p_Punkt_in_mm.X < m_BreiteInnen_mm And p_RoofBottom_mm - p_Punkt_in_mm.Y > m_HoeheAussen_mm) Then 'oben rechts
            Return True
        End If

        ' Strip along the bottom within the inner height, but more than the outer width from both
        ' side edges, so it excludes the area the wide, low corner tests cover.
        If (p_RoofRight_mm - p_Punkt_in_mm.X > m_BreiteAussen_mm And p_Punkt_in_mm.X - p_RoofLeft_mm > m_BreiteAussen_mm And p_RoofBottom_mm - p_Punkt_in_mm.Y < m_HoeheInnen_mm) Then 'Kontrolle, ob Mitte nicht als Ecke gilt..
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Leaves every dimension and zone size at zero, so the strict comparisons hold only for points
    ''' beyond the roof's edges.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Takes the roof's width and height (along the slope), its height above ground and its
    ''' pitch, and works out the zones from them.
    ''' </summary>
    Public Sub New(ByVal p_Dachbreite_mm As Double, ByVal p_Dachhoehe_mm As Double, ByVal p_DachhoeheUeberGOK As Double, ByVal p_Dachneigung_Grad As Double)
        m_Dachbreite_mm = p_Dachbreite_mm
        m_Dachhoehe_mm = p_Dachhoehe_mm
        m_DachhoeheUeberGOK = p_DachhoeheUeberGOK
        m_Dachneigung_Grad = p_Dachneigung_Grad
        ' Must follow the four assignments, because it reads all of them.
        UpdateEinteilungen()
    End Sub
End Class
End Namespace
