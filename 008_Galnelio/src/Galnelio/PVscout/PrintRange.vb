' Abstract print range that exposes the inherited engine field typed as this namespace's
' PrintEngine.
Namespace Galnelio.PVscout
    Public MustInherit Class PrintRange
        Inherits Galnelio.Druck.PrintRange

#Region "properties"
        Public ReadOnly Property PrintEngine As PrintEngine
            Get
                ' DirectCast returns Nothing for an unset field but throws InvalidCastException
                ' for any other engine type.
                Return DirectCast(m_PrintEngine, PrintEngine)
            End Get
        End Property
#End Region

#Region "methods"
#Region "methods constructed"
#End Region
#End Region
    End Class
End Namespace
