Imports System.Xml.Serialization
Imports Galnelio.Typ

Namespace MiveTro.Typ
    Public Class Gestellsystem
        Inherits Galnelio.Typ.Gestellsystem

        Public Shared AUFSTAENDERUNG As Gestellsystem
        Public Shared AUFSTAENDERUNG_OST_WEST As Gestellsystem

        Shared Sub New()

            AUFSTAENDERUNG = New Gestellsystem("Aufständerung")

            AUFSTAENDERUNG_OST_WEST = New Gestellsystem("Aufstaenderung_0_180")

        End Sub

        Public Sub New()
            Call MyBase.New()

        End Sub

        ''' <summary>
        ''' The text key is passed on to the base constructor.
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String)
            Call MyBase.New(p_TextKey)

        End Sub

        ''' <summary>
        ''' Returns an instance of this type built only from TextKey.
        ''' </summary>
        Public Overloads Function Copy() As Galnelio.Typ.Gestellsystem
            Return New Gestellsystem(Me.TextKey)
        End Function

        ''' <summary>
        ''' Clone gives the same result as Copy.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return Me.Copy
        End Function
    End Class

End Namespace
