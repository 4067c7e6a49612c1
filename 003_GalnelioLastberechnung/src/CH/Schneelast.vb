Option Strict On
Option Explicit On

Imports Galnelio.Statik
Imports Galnelio.Typ


Namespace CH

    ''' <summary>
    ''' Klasse zur Berechnung der Schneelast
    ''' </summary>
    ''' <remarks>
    ''' - Angaben richten sich nach der SIA 261/2 (1.6.3.19, 1.6.3.20 und 1.6.4)
    ''' </remarks>
    ''' <version>v1.1.5</version>
    Friend Class Schneelast
        Inherits Galnelio.Lastberechnung.SchneeLast

        ''' <summary>
        ''' Ist keine HöherLage, dann die Korrektur je Zone die absolut geringer/höher verwendet wird,
        ''' für die zwei untersten Zonen und Zone 1, für Zone 3, Zone 4.
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared c_SchneelastZoneZuHoehenKorrekturWert_m As Decimal() = {-200, 0, 200, 400, 500}

        ' =========================================================================================
        ' ================================ Construtor/Destructor ==================================
        ' =========================================================================================

        ''' <summary>
        '''  Stnadart Konstruktor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            ' Default Construktor der Basisklasse Lastberechnung
            ' Construktor for Class Schneelast
        End Sub

        ''' <summary>
        ''' Mit übergabe vom Standort und Formfaktor
        ''' </summary>
        ''' <param name="p_Standort">Standort mit Gemeindedaten</param>
        ''' <param name="p_FormFaktorWert">Formfaktor für die Berechnung</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)  ' der Basisklasse Lastberechnung
            ' Construktor for Class Schneelast
        End Sub

        ''' <summary>
        ''' The highest accepted zone follows the length of the correction array. Five entries allow
        ''' zones 0 to 4, so a new zone needs a new array entry.
        ''' </summary>
        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                ' ist redundant mit SchneelastzoneIntervalle_mm
                Return c_SchneelastZoneZuHoehenKorrekturWert_m.GetLength(0) - 1
            End Get
        End Property

        ' =========================================================================================
        ' ======================= Calculaten der Schneelast am Boden ==============================
        ' =========================================================================================

        ''' <summary>
        ''' Berechnung der Schneelast am Boden (outsourced von der calculate Funktion)
        ''' </summary>
        ''' <returns>Berechnetete Schneelast</returns>
        ''' <remarks>Funktion muss je Land überschieben werden</remarks>
        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            Dim ls_0 As Double = -1.0
            ' The zone correction shifts the altitude before it is scaled by 350 m. For example,
            ' 500 m in zone index 2 (+200) gives (700 / 350)² = 4, so (1 + 4) * 0.4 = 2.0. At 200
            ' m in zone index 0 (-200), the formula gives 0.4, which the minimum raises to 0.9.
            ' SchneelastZone indexes the array directly, so a zone outside 0 to 4 throws
            ' IndexOutOfRangeException.
            ls_0 = Math.Max((1.0 + (((m_Standort.HNN_m + c_SchneelastZoneZuHoehenKorrekturWert_m(m_Standort.SchneelastZone)) / CDec(350)) ^ 2)) * 0.4, 0.9)
            Return CDec(ls_0)
        End Function

        ''' <summary>
        ''' Berechnung der Schneelast
        ''' </summary>
        ''' <returns>berechnete Schneelast</returns>
        ''' <remarks>
        ''' - berechne Schneelast nach "Beiblatt 1 zur SIA 261 - Einwirkungen auf Tragwerke (Schnee)" </remarks>
        Public Overrides Function berechne() As Decimal
            Dim Gelaendekategorie_Faktor As Double = getSchneelastberechnung(m_Standort.GelaendeKategorie)
            Dim anteil As Double = 1.0

            ' The shape factor and ground load are multiplied in Decimal, and the terrain factor
            ' is applied in Double. With shape 0.8, ground 2.0 and terrain 1.2 the result is 1.92.
            ' Since anteil is 1.0, it leaves the result unchanged.
            Return CDec(CDbl(m_FormFaktorWert * berechneSchneeLastAmBoden()) * Gelaendekategorie_Faktor * anteil)
        End Function

        Private Function getSchneelastberechnung(ByVal p_Gelaendekategorie As Integer) As Double
            ' Categories outside 0 to 4 keep the default 0.8, the same value as category 0.
            Dim ret As Double = 0.8
            Select Case p_Gelaendekategorie
                Case 1
                    ret = 1.0
                Case 2, 3
                    ret = 1.0
                Case 0
                    ret = 0.8
                Case 4
                    ret = 1.2
            End Select
            Return ret
        End Function

    End Class


End Namespace
