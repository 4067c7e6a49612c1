' Adds a private five-member enumeration to the partial class Kombination, visible only inside
' that class.
Imports Galnelio.Lastberechnung

Namespace Galnelio.Druck
    Partial Public Class Kombination

#Region "Konstanten"

#End Region

#Region "Aufzählungen"
        ''' <summary>
        ''' Members take the default values zero through four, in declared order.
        ''' </summary>
        Private Enum Ausrichtung
            Links
            Zentriert
            Rechts
            MitteLinks
            MitteRechts
        End Enum
#End Region

    End Class
End Namespace
