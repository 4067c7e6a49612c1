' Produces the snow load on a roof as the ground snow load of the site's zone times a shape factor
' passed in at construction. The zone is clamped to the table range first.
#Region "Imports"

Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.Lastberechnung
Imports Galnelio.Statik

#End Region

Namespace CZ

Friend Class Schneelast

    Inherits Galnelio.Lastberechnung.SchneeLast

#Region "Konstruktor"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Standort As IStandort, _
     ByVal p_FormFaktorWert As Decimal)
        MyBase.New(p_Standort, p_FormFaktorWert)
    End Sub

#End Region

#Region "Eigenschaften"


#End Region

#Region "Implementierung"
    ''' <summary>
    ''' Indexed by snow load zone; the largest usable zone is the last index, 3.
    ''' </summary>
    Private Shared c_SchneelastZoneZuFaktoren() As Decimal = {0.75D, 1.05D, 2.25D, 2.25D}

    Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
        Get
            Return c_SchneelastZoneZuFaktoren.GetLength(0) - 1
        End Get
    End Property


    Public Overrides Function berechneSchneeLastAmBoden() As Decimal

        ' The clamp writes back into m_Standort, so the caller's site object ends up with the
        ' corrected zone. For example, zone 7 becomes 3 and yields 2.25.
        If (m_Standort.SchneelastZone >= c_SchneelastZoneZuFaktoren.Length) Then
            m_Standort.SchneelastZone = c_SchneelastZoneZuFaktoren.Length - 1
        ElseIf (m_Standort.SchneelastZone < 0) Then
            m_Standort.SchneelastZone = 0
        End If

        Return c_SchneelastZoneZuFaktoren(m_Standort.SchneelastZone)

    End Function

    '   DIN EN 1991-4:2010-12, Abschnitt 2.2

    Public Overrides Function berechne() As Decimal
        ' Uses the ground load after the zone clamp above.
        Return Me.berechneSchneeLastAmBoden() * Me.m_FormFaktorWert
    End Function

#End Region

End Class

End Namespace
