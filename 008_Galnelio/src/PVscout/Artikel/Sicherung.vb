Namespace PVscout.Artikel

    ''' <summary>
    ''' Sicherung der Stücklisten; isNotNull sagt, ob sie ein echter Artikel (mit Artikelnummer) ist.
    ''' </summary>
    Public Class Sicherung
        Inherits Galnelio.Artikel.Sicherung

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Sicherung As Galnelio.Artikel.Sicherung)
            MyBase.New(p_Sicherung)
        End Sub

        Public ReadOnly Property isNotNull As Boolean
            Get
                Return Not String.IsNullOrEmpty(Me.Artikelnummer)
            End Get
        End Property

        Public Overrides Function Copy() As Object
            Return New Sicherung(Me)
        End Function

    End Class

End Namespace
