' Computes a snow load for a location. The location's snow-load zone selects a ground value from a
' fixed four-entry table, and berechne scales that value by the form factor passed to the
' constructor.
Option Compare Binary 
Option Infer Off 
Option Explicit On 
Option Strict On 

Imports Galnelio.Interface.Statik
Namespace SK
Class Schneelast
    Inherits Global.Galnelio.Lastberechnung.SchneeLast


    ''' <summary>
    ''' Indexed by snow-load zone from 0 to 3, so the zone number picks the ground value directly.
    ''' </summary>
    Private Shared c_SchneelastZoneZuFaktoren As Decimal() = New Decimal(3) {0.75D, 1.05D, 2.25D, 2.25D}

    Sub New()
    End Sub

    Sub New(ByVal p_Standort As IStandort, ByVal p_FormFaktorWert As Decimal)
        MyBase.New(p_Standort, p_FormFaktorWert)
    End Sub
    Protected Overrides ReadOnly Property _
               m_MaxSchneelastZone() As Integer
        Get
            ' Gives 3 for the four-entry table; it moves with the table length.
            Return c_SchneelastZoneZuFaktoren.GetLength(0) - 1
        End Get
    End Property

    Public Overrides Function berechneSchneeLastAmBoden() As Decimal
        ' Out-of-range zones are clamped and written back into the location, so the caller's
        ' IStandort changes; for example, zone 5 becomes 3 and yields 2.25.
        If (m_Standort.SchneelastZone >= c_SchneelastZoneZuFaktoren.Length) Then
            m_Standort.SchneelastZone = c_SchneelastZoneZuFaktoren.Length - 1
        ElseIf (m_Standort.SchneelastZone < 0) Then
            m_Standort.SchneelastZone = 0
        End If
        Return c_SchneelastZoneZuFaktoren(m_Standort.SchneelastZone)
    End Function

    Public Overrides Function berechne() As Decimal
        Return berechneSchneeLastAmBoden() * m_FormFaktorWert
    End Function
End Class
End Namespace
