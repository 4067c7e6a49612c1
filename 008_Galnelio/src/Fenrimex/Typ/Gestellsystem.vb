' Provides four shared frame-system values, each built once from its own text key and passed to
' the inherited constructor, plus copying that makes a new instance with the same key.
Imports Galnelio.Typ

Namespace Fenrimex.Typ
Public Class Gestellsystem
    Inherits Galnelio.Typ.Gestellsystem

    Public Shared FENRIMEX_SUNFIX_SINGLE As Gestellsystem
    Public Shared FENRIMEX_SUNFIX_DOUBLE As Gestellsystem
    Public Shared FENRIMEX_SUNFIX_AERO As Gestellsystem
    Public Shared FENRIMEX_SUNFIX_AERO_DUO As Gestellsystem

    ''' <summary>
    ''' Runs once before the type is first used, so the four shared fields are set before any code
    ''' reads them.
    ''' </summary>
    Shared Sub New()
        FENRIMEX_SUNFIX_SINGLE = New Gestellsystem("KTYP.Fenrimex.Typ.Gestellsystem.sunFIX.Aero_Single")
        FENRIMEX_SUNFIX_DOUBLE = New Gestellsystem("KTYP.Fenrimex.Typ.Gestellsystem.sunFIX.Aero_Double")
        FENRIMEX_SUNFIX_AERO = New Gestellsystem("KTYP.Fenrimex.Typ.Gestellsystem.sunFIX.Aero_LCT")
        FENRIMEX_SUNFIX_AERO_DUO = New Gestellsystem("KTYP.Fenrimex.Typ.Gestellsystem.sunFIX.Aero_Duo")
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_TextKey As String)
        MyBase.New(p_TextKey)
    End Sub

    ''' <summary>
    ''' Carries over only TextKey; any other inherited state is whatever the key constructor sets,
    ''' and Clone returns this same result.
    ''' </summary>
    Public Function Copy() As Galnelio.Typ.Gestellsystem
        Return New Gestellsystem(Me.TextKey)
    End Function

    Public Overrides Function Clone() As Object
        Return Me.Copy()
    End Function

End Class
End Namespace
