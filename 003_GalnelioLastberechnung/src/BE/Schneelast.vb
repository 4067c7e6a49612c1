' Computes a snow load for a site: berechne takes the ground snow load from
' berechneSchneeLastAmBoden, which depends on the site's HNN_m altitude, and multiplies it by the
' form factor passed to the constructor and two coefficients fixed at 1.
Namespace BE
 
Friend Class Schneelast
    Inherits Global.Galnelio.Lastberechnung.SchneeLast
 
#Region "Konstruktor"
    Sub New()
        MyBase.New()
    End Sub
    Sub New(ByVal p_Standort As Galnelio.Interface.Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
        MyBase.New(p_Standort, p_FormFaktorWert)
    End Sub
#End Region
 
#Region "Eigengeschaftenüberscheibung"
    ''' <summary>
    ''' Supplies the base class with a maximum snow load zone of 3.
    ''' </summary>
    Protected Overrides ReadOnly Property m_MaxSchneelastZone As Integer
        Get
            Return 3
        End Get
    End Property
#End Region
 
#Region "Berechnung"
    Public Overrides Function berechneSchneeLastAmBoden() As Decimal
        If Me.m_Standort.HNN_m <= 100 Then
            Return (0.5)
        ElseIf Me.m_Standort.HNN_m <= 700 Then
            ' Rises linearly from 0.5 at 100 m; at 400 m: 0.5 + 0.007 * 300 / 6 = 0.85.
            Return (0.5 + 0.007 * (Me.m_Standort.HNN_m - 100) / 6)
        Else
            Dim rck As Decimal
            Return (rck)
        End If
    End Function
    Private ReadOnly Property Gelaende_Beiwert() As Integer
        Get
            Return 1
        End Get
    End Property
    Private ReadOnly Property Temperatur_Beiwert() As Integer
        Get
            Return 1
        End Get
    End Property
 
    Public Overrides Function berechne() As Decimal
        Dim rck As Decimal
 
        Dim Schneelast_am_Boden As Decimal = Me.berechneSchneeLastAmBoden()
        Dim Formfaktor As Decimal = Me.FormFaktorWert
 
        ' With both coefficients at 1, the result equals ground load times form factor.
        rck = Schneelast_am_Boden * Formfaktor * Gelaende_Beiwert * Temperatur_Beiwert
 
        Return (rck)
    End Function
#End Region
 
End Class
End Namespace
