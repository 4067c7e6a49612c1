Option Explicit On

Namespace Calnovia.Statik

    ''' <summary>
    ''' Splits the roof into corner and edge zones measured from the left, right and bottom edges.
    ''' All sizes are in mm and are set only in the constructor.
    ''' </summary>
    Public Class ZoneEinteilung

#Region "Eigenschaften"
        ''' <summary>
        ''' mm: Breite des Daches
        ''' </summary>
        Private m_Dachbreite_mm As Double

        ''' <summary>
        ''' mm Höhe des Daches
        ''' </summary>
        Private m_Dachhoehe_mm As Double

        ''' <summary>
        ''' mm Die Anzahl der Zeilen, bzw. die Höhe der zweiten Zone würde so bis zum Rasterende heraufreichen wie DachhoeheUeberGOK in mm hoch ist.
        ''' </summary>
        Private m_DachhoeheUeberGOK As Double

        ''' <summary>
        ''' Die Dachneigung in Grad
        ''' </summary>
        Private m_Dachneigung_Grad As Double
#End Region

#Region "Konstruktoren"
        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        ''' <param name="p_Dachbreite_mm">mm: Breite des Daches</param>
        ''' <param name="p_Dachhoehe_mm">mm:Höhe des Daches</param>
        ''' <param name="p_DachhoeheUeberGOK">mm: Die Anzahl der Zeilen, bzw. die Höhe der zweiten Zone würde so bis zum Rasterende heraufreichen wie DachhoeheUeberGOK in mm hoch ist.</param>
        Public Sub New(p_Dachbreite_mm As Double, _
                       p_Dachhoehe_mm As Double, _
                       p_DachhoeheUeberGOK As Double, _
                       p_Dachneigung_Grad As Double)

            Me.m_Dachbreite_mm = p_Dachbreite_mm
            Me.m_Dachhoehe_mm = p_Dachhoehe_mm
            Me.m_DachhoeheUeberGOK = p_DachhoeheUeberGOK
            Me.m_Dachneigung_Grad = p_Dachneigung_Grad

            UpdateEinteilungen()

        End Sub
#End Region

#Region "Eigenschaften"

        Public ReadOnly Property BreiteAussen_mm As Double
            Get
                Return m_BreiteAussen_mm
            End Get
        End Property

        Public ReadOnly Property BreiteInnen_mm As Double
            Get
                Return m_BreiteInnen_mm
            End Get
        End Property

        Public ReadOnly Property HoeheAussen_mm As Double
            Get
                Return m_HoeheAussen_mm
            End Get
        End Property

        Public ReadOnly Property HoeheInnen_mm As Double
            Get
                Return m_HoeheInnen_mm
            End Get
        End Property

#End Region

#Region "Parameter"


        Dim m_BreiteAussen_mm, m_BreiteInnen_mm, m_HoeheAussen_mm, m_HoeheInnen_mm As Double
#End Region

        Private Sub UpdateEinteilungen()
            ' The base length is the smaller of the roof width and twice the height above ground.
            ' For the depth, twice the roof height is compared instead of the width.
            Dim m_BreiteMin_mm As Double = Math.Min(m_Dachbreite_mm, 2 * m_DachhoeheUeberGOK)
            Dim m_HoeheMin_mm As Double = Math.Min(m_Dachhoehe_mm * 2, 2 * m_DachhoeheUeberGOK)

            ' The outer zone is a quarter of the base length and the inner zone a tenth. For
            ' example, width 20000 and height above ground 8000 give 16000, so outer 4000 and
            ' inner 1600.
            m_BreiteAussen_mm = m_BreiteMin_mm / 4
            m_BreiteInnen_mm = m_BreiteMin_mm / 10
            ' Dividing by the cosine of the pitch turns the plan depth into a length along the
            ' slope. For example, roof height 6000 at 30° gives 12000 / 4 / 0.866 ≈ 3464 and 12000
            ' / 10 / 0.866 ≈ 1386.
            m_HoeheAussen_mm = m_HoeheMin_mm / 4 / Math.Cos(m_Dachneigung_Grad * Math.PI / 180)
            m_HoeheInnen_mm = m_HoeheMin_mm / 10 / Math.Cos(m_Dachneigung_Grad * Math.PI / 180)
        End Sub

#Region "Methoden"

        ''' <summary>
        ''' Testet, ob sich das Modul in der Außenzone befindet
        ''' </summary>
        ''' <param name="p_RoofLeft_mm">mm: Die linke Kante des Daches</param>
        ''' <param name="p_RoofRight_mm">mm: Die rechte Kante des Daches</param>
        ''' <param name="p_RoofTop_mm">mm: Die obere Kante des Daches</param>
        ''' <param name="p_RoofBottom_mm">mm: Die untere Kante des Daches</param>
        ''' <param name="p_ModulFeld">Das Modul</param>
        ''' <returns>wahr, falls sich das Modul in der Außenzone befindet, ansonsten falsch</returns>
        Public Function IstInEckbereich(p_RoofLeft_mm As Double, p_RoofRight_mm As Double, p_RoofTop_mm As Double, p_RoofBottom_mm As Double, p_ModulFeld As Galnelio.Dachzeichnung.Controls.ModulField) As Boolean

            ' At each bottom corner the corner zone is the union of two strips: a narrow deep one
            ' (inner width, outer depth) and a wide shallow one (outer width, inner depth).
            ' Distances run from the roof edge to the module's nearest edge. The comparisons are
            ' strict, so a module exactly on a zone border is outside.
            If True Then
                If (p_ModulFeld.Left_mm - p_RoofLeft_mm < m_BreiteInnen_mm And _
                    p_RoofBottom_mm - p_ModulFeld.Bottom_mm < m_HoeheAussen_mm) Then

                    Return True
                End If
            End If
            If True Then
                If (p_RoofRight_mm - p_ModulFeld.Right_mm < m_BreiteInnen_mm And _
                     p_RoofBottom_mm - p_ModulFeld.Bottom_mm < m_HoeheAussen_mm) Then

                    Return True
                End If
            End If

            If True Then
                If (p_ModulFeld.Left_mm - p_RoofLeft_mm < m_BreiteAussen_mm And _
                    p_RoofBottom_mm - p_ModulFeld.Bottom_mm < m_HoeheInnen_mm) OrElse _
                    (p_RoofRight_mm - p_ModulFeld.Right_mm < m_BreiteAussen_mm And _
                    p_RoofBottom_mm - p_ModulFeld.Bottom_mm < m_HoeheInnen_mm) Then
                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Testet, ob sich das Modul in der Randzone befindet
        ''' </summary>
        ''' <param name="p_RoofLeft_mm">mm: Die linke Kante des Daches</param>
        ''' <param name="p_RoofRight_mm">mm: Die rechte Kante des Daches</param>
        ''' <param name="p_RoofTop_mm">mm: Die obere Kante des Daches</param>
        ''' <param name="p_RoofBottom_mm">mm: Die untere Kante des Daches</param>
        ''' <param name="p_ModulFeld">Das Modul</param>
        ''' <returns>wahr, falls sich das Modul in der Randzone befindet, ansonsten falsch</returns>
        Public Function IstInRandbereich(p_RoofLeft_mm As Double, p_RoofRight_mm As Double, p_RoofTop_mm As Double, p_RoofBottom_mm As Double, p_ModulFeld As Galnelio.Dachzeichnung.Controls.ModulField) As Boolean

            ' A module is in the edge zone when it lies along a side beyond the corner depth, or
            ' along the bottom between both outer widths. With positive zone sizes these tests
            ' never overlap the corner tests, so a module is never both. A distance exactly equal
            ' to a border falls into neither zone.
            If (p_ModulFeld.Left_mm - p_RoofLeft_mm < m_BreiteInnen_mm And _
                p_RoofBottom_mm - p_ModulFeld.Bottom_mm > m_HoeheAussen_mm) OrElse _
                (p_RoofRight_mm - p_ModulFeld.Right_mm < m_BreiteInnen_mm And _
                p_RoofBottom_mm - p_ModulFeld.Bottom_mm > m_HoeheAussen_mm) Then

                Return True

            End If

            If (p_RoofRight_mm - p_ModulFeld.Right_mm > m_BreiteAussen_mm And _
                p_ModulFeld.Left_mm - p_RoofLeft_mm > m_BreiteAussen_mm And _
                p_RoofBottom_mm - p_ModulFeld.Bottom_mm < m_HoeheInnen_mm) Then

                Return True

            End If

            Return False

        End Function

#End Region

    End Class

End Namespace
