' Provides a one-dimensional rack that inherits BasisGestell and implements exactly the same
' IEindimensionalesGestellsystem members as SunfixAero. Code written against that interface can
' therefore handle either class without change. Only the values the properties return can tell the
' two apart.
Imports Galnelio.Interface.Gestellsystem
Namespace PVscout.Gestellsystem.Fenrimex
Public Class SunfixAeroDuo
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
    ''' The single-flag form gives the first-dimension limit for one orientation. The three-argument
    ''' overload further down also receives p_MaxDKAbstand_m and p_DK_Vertikal.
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
    ''' Toleranz_m is part of the same interface contract as the other one-dimensional members.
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
