' Defines a subclass of the base Gestellsystem that exposes a fixed set of shared instances, each
' created from a text key, and returns them as a list. Copy and Clone both yield a base-class
' instance that carries only the text key.
#Region "Imports"

Imports Galnelio.Typ

#End Region

Namespace Calnovia.Typ
    Public Class Gestellsystem
        Inherits Galnelio.Typ.Gestellsystem

#Region "Shared constructor"

        ''' <summary>
        ''' Runs once before any shared member is first used, so every field below is assigned
        ''' before getValue reads it.
        ''' </summary>
        Shared Sub New()
            AluGrid = New Gestellsystem("Gestellsystem.AluGrid")
            SingleFix = New Gestellsystem("Gestellsystem.SingleFix")
            AluGridPlus = New Gestellsystem("Gestellsystem.AluGridPlus")
            AluGrid100 = New Gestellsystem("Gestellsystem.AluGrid100")
            AluGrid100Plus = New Gestellsystem("Gestellsystem.AluGrid100Plus")
            FixZ = New Gestellsystem("Gestellsystem.FixZ")

        End Sub

        Public Shared AluGrid As Gestellsystem
        Public Shared SingleFix As Gestellsystem
        Public Shared AluGridPlus As Gestellsystem
        Public Shared AluGrid100 As Gestellsystem
        Public Shared AluGrid100Plus As Gestellsystem

        Public Shared FixZ As Gestellsystem

        ''' <summary>
        ''' Alle Gestellsysteme von Calnovia.
        ''' </summary>
        Public Shared Function getValue() As List(Of Gestellsystem)
            ' A new list is built on each call, in the declaration order of the fields.
            Return New List(Of Gestellsystem) From {AluGrid, SingleFix, AluGridPlus, AluGrid100, AluGrid100Plus, FixZ}
        End Function

#End Region

#Region "Constructor"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

#End Region

#Region "Methoden"

        ''' <summary>
        ''' Shadows rather than overrides, so a caller holding a base-class reference gets the base
        ''' Copy, not this one.
        ''' </summary>
        Public Shadows Function Copy() As Galnelio.Typ.Gestellsystem
            ' Only TextKey is copied, and the result is the base type rather than this subclass.
            Dim loElement As New Galnelio.Typ.Gestellsystem(Me.TextKey)

            Return loElement
        End Function

        Public Overrides Function Clone() As Object
            Return Copy()
        End Function

#End Region

    End Class
End Namespace
