Namespace SelraRio.Typ

Public Class Gestellsystem
    Inherits Galnelio.Typ.Gestellsystem

    ''' <summary>
    ''' One shared instance serves every caller, so changes made to it are seen everywhere.
    ''' </summary>
    Public Shared AUFSTAENDERUNG_MIRALUX3_OST_WEST As New Gestellsystem("387890")

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_TextKey As String)
        MyBase.New(p_TextKey)
    End Sub

    ''' <summary>
    ''' The copy is a Gestellsystem of this type built from TextKey alone, and Clone returns the same.
    ''' </summary>
    Public Shadows Function Copy() As Galnelio.Typ.Gestellsystem
        Return New Gestellsystem(TextKey)
    End Function

    Public Overrides Function Clone() As Object
        Return Copy()
    End Function

End Class
End Namespace
