' Base for unit converters: a derived class passes its base unit to the constructor and registers
' each unit with its factor from the base unit, and both conversions look up the factor of the
' current DisplayUnit. Entries with factor -1 act as separators, and the constructor adds one
' first.
Imports Galnelio.Typ

Namespace Galnelio.Controls
    Public MustInherit Class UnitConverter

#Region "Member"
        Protected m_Units As Dictionary(Of Unit, Decimal)
#End Region

#Region "Properties"
        Public ReadOnly Property Units() As Dictionary(Of Unit, Decimal)
            Get
                If m_Units Is Nothing Then Throw New NullReferenceException("Unit muss initalisiert worden sein.")
                Return m_Units
            End Get
        End Property

        Public Property BaseUnit As Unit

        Private m_DisplayUnit As Unit
        Public Property DisplayUnit As Unit
            Get
                ' An unset display unit falls back to BaseUnit on first read, so conversions use
                ' the base unit's factor until a caller picks another.
                If m_DisplayUnit Is Nothing Then
                    m_DisplayUnit = BaseUnit
                End If
                Return m_DisplayUnit
            End Get
            Set(ByVal value As Unit)
                m_DisplayUnit = value
            End Set
        End Property

        Public Property FactorFromBaseUnitToDisplayUnit As Decimal
#End Region

#Region "Con-/Destructors"
        Protected Sub New(ByVal p_BaseUnit As Unit)
            BaseUnit = p_BaseUnit
            createUnitDictionary()
        End Sub
#End Region

#Region "Private Methods"
        Private Sub createUnitDictionary()
            m_Units = New Dictionary(Of Unit, Decimal)()
            m_Units.Add(New Unit(), -1)
        End Sub
#End Region

#Region "Protected Methods"
        ''' <summary>
        ''' The factor multiplies a base value: with a base of kilograms and factor 1000 for grams,
        ''' 2 becomes 2000.
        ''' </summary>
        Protected Sub addUnitToDictionary(ByVal p_CostumUnit As Unit, ByVal p_FactorToConvertBaseUnitInCostumUnit As Decimal)
            Units.Add(p_CostumUnit, p_FactorToConvertBaseUnitInCostumUnit)
        End Sub

        Protected Sub addSeperatorToDictionary()
            Dim seperator As New Unit()
            Units.Add(seperator, -1)
        End Sub
#End Region

#Region "Public Methods"
        Public Function convertValueToDisplayUnit(ByVal p_currentValue As Decimal) As Decimal
            ' Throws KeyNotFoundException if DisplayUnit was never registered.
            Return p_currentValue * Units(DisplayUnit)
        End Function

        Public Function convertValueToBaseUnit(ByVal p_currentValue As Decimal) As Decimal
            ' Inverse of the method above: 2000 / 1000 gives 2 again; a factor of 0 throws
            ' DivideByZeroException.
            Return p_currentValue / Units(DisplayUnit)
        End Function
#End Region

    End Class

End Namespace
