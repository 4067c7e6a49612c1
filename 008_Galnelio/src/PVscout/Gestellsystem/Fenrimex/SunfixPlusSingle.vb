' Provides another one-dimensional rack that inherits BasisGestell and implements
' IEindimensionalesGestellsystem. It has the same member set as SunfixAero and SunfixAeroDuo, so
' interface callers treat all three alike. It is the single-dimension sibling of SunfixPlusDouble,
' which adds second-dimension members instead.
Imports Galnelio.Interface.Gestellsystem
Namespace PVscout.Gestellsystem.Fenrimex
Public Class SunfixPlusSingle
    Inherits BasisGestell
    Implements IEindimensionalesGestellsystem

#Region "Readonly Fields"

#End Region

#Region "Fields"

#End Region

#Region "Properties"
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
        Get
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
        End Get
    End Property

    ''' <summary>
    ''' The orientation flag selects which first-dimension fixing limit applies. The overload below
    ''' additionally takes p_MaxDKAbstand_m and p_DK_Vertikal.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
        End Get
    End Property

    ''' <summary>
    ''' Toleranz_m completes the IEindimensionalesGestellsystem contract.
    ''' </summary>
    Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
        Get
        End Get
    End Property

#End Region

#Region "Methods"

#End Region

End Class
End Namespace
