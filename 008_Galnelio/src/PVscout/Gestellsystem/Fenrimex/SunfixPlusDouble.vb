' Provides the two-dimensional rack type. It inherits BasisGestell and implements
' IZweidimensionalesGestell. That interface carries the same first-dimension members the
' one-dimensional racks expose, plus a second set: cantilever, fixing spacing limit and rail width
' in the second dimension. Code that handles a second dimension can test for
' IZweidimensionalesGestell and read both sets from the same object.
Imports Galnelio.Interface.Gestellsystem
Namespace PVscout.Gestellsystem.Fenrimex
Public Class SunfixPlusDouble
    Inherits BasisGestell
    Implements IZweidimensionalesGestell

#Region "Readonly Fields"

#End Region

#Region "Fields"

#End Region

#Region "Properties"
    ''' <summary>
    ''' These first-dimension members are bound to IZweidimensionalesGestell, not to
    ''' IEindimensionalesGestellsystem. The class is reachable through the one-dimensional interface
    ''' only if the two-dimensional one inherits it.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IZweidimensionalesGestell.EndklemmAbstand_m
        Get
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements IZweidimensionalesGestell.HakenProQm
        Get
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IZweidimensionalesGestell.KragarmEindimensional_m
        Get
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
        End Get
    End Property

    ''' <summary>
    ''' This is the first-dimension spacing overload with the extra p_MaxDKAbstand_m and
    ''' p_DK_Vertikal arguments. Its second-dimension counterpart follows below with the same
    ''' parameter list.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IZweidimensionalesGestell.MaximaleSchienenlaenge_m
        Get
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteEindimensional_m
        Get
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements IZweidimensionalesGestell.Toleranz_m
        Get
        End Get
    End Property

    'Zweidimensional
    Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements IZweidimensionalesGestell.KragarmZweidimensional_m
        Get
        End Get
    End Property

    ''' <summary>
    ''' The second-dimension spacing limit mirrors the first-dimension pair. It has a single-flag
    ''' form and a three-argument form, chosen by argument count.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
        End Get
    End Property

    ''' <summary>
    ''' This is the second-dimension rail width, kept separate from SchienenbreiteEindimensional_m
    ''' so each direction can differ.
    ''' </summary>
    Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
        Get
        End Get
    End Property
#End Region

#Region "Methods"

#End Region

End Class
End Namespace
