Namespace Zenlalio.Typ

    Public Class Gestellsystem
        Inherits Galnelio.Typ.Gestellsystem

        Public Shared ZENLALIO_EINLAGIG As Gestellsystem = New Gestellsystem("Zenlalio.Gestellsystem.ZENLALIO_EINLAGIG")
        Public Shared ZENLALIO_ZWEILAGIG As Gestellsystem = New Gestellsystem("Zenlalio.Gestellsystem.ZENLALIO_ZWEILAGIG")
        Public Shared ZENLALIO_EINLAGIG_TRAPEZ As Gestellsystem = New Gestellsystem("Zenlalio.Gestellsystem.ZENLALIO_EINLAGIG_TRAPEZ")
        Public Shared ZENLALIO_TRICFDUO_AUFSTAENDERUNG As Gestellsystem = New Gestellsystem("Zenlalio.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG")
        Public Shared ZENLALIO_TRICFDUO_AUFSTAENDERUNG_OSTWEST As Gestellsystem = New Gestellsystem("Zenlalio.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG_OSTWEST")
        Public Shared ZENLALIO_TRICFBOX_AUFSTAENDERUNG As Gestellsystem = New Gestellsystem("Zenlalio.Gestellsystem.ZENLALIO_TRICFBOX_AUFSTAENDERUNG")
        Public Shared ZENLALIO_TRICFBOX_AUFSTAENDERUNG_OSTWEST As Gestellsystem = New Gestellsystem("Zenlalio.Gestellsystem.ZENLALIO_TRICFBOX_AUFSTAENDERUNG_OSTWEST")

        Sub New()
        End Sub
        Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Overloads hides any base Copy with this signature, so calls through a
        ''' Galnelio.Typ.Gestellsystem reference do not reach this method.
        ''' </summary>
        Public Overloads Function Copy() As Galnelio.Typ.Gestellsystem
            ' Only TextKey carries over, and the result is of this class.
            Return New Gestellsystem(Me.TextKey)
        End Function

        Public Overrides Function Clone() As Object
            ' Clone therefore also yields an instance of this class.
            Return Me.Copy()
        End Function

    End Class

End Namespace
