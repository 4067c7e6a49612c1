' Maps an enum value to a converter; every property read builds a new converter, so callers never
' share one instance or its DisplayUnit.
Namespace Galnelio.Controls
    Public Class UnitConverterCollection

#Region "UnitConverterEnum"
        Public Enum UnitConverterEnum
            Unbekannt = 0
            Gewichte = 1
            Laengeneinheiten = 2
            Millimeter = 3
        End Enum
#End Region

#Region "Con-/Destructors"
        ''' <summary>
        ''' Goes through the properties below, so each call also returns a fresh instance.
        ''' </summary>
        Public Shared Function convertTo(ByVal p_UnitConverterEnum As UnitConverterEnum) As Galnelio.Controls.UnitConverter
            Select Case p_UnitConverterEnum
                Case UnitConverterEnum.Gewichte
                    Return Gewichte
                Case UnitConverterEnum.Laengeneinheiten
                    Return Laengeneinheiten
                ' Unbekannt and Millimeter land here, so callers must handle Nothing.
                Case Else
                    Return Nothing
            End Select
        End Function
#End Region

#Region "Properties"
        Public Shared ReadOnly Property Gewichte() As Galnelio.Controls.UnitConverter
            Get
                Return New Galnelio.Controls.UnitConverterGewichte()
            End Get
        End Property

        Public Shared ReadOnly Property Laengeneinheiten() As Galnelio.Controls.UnitConverter
            Get
                Return New Galnelio.Controls.UnitConverterLaengeneinheiten()
            End Get
        End Property
#End Region

    End Class
End Namespace
