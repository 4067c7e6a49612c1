Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Fehlermeldungen, die der Kreditkonditionen-Dialog beim Löschen einer Variante zeigt
    ''' (Einträge FehlermeldungenWirtschaftlichkeit_* in Resources.resx, jeder trägt seinen eigenen Namen).
    ''' </summary>
    Friend NotInheritable Class FehlermeldungenWirtschaftlichkeit

        Friend Shared ReadOnly Property FrmWirtschaftlichkeit_016() As String
            Get
                Return Resources.ResourceManager.GetString("FehlermeldungenWirtschaftlichkeit_FrmWirtschaftlichkeit_016", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property FrmWirtschaftlichkeit_017() As String
            Get
                Return Resources.ResourceManager.GetString("FehlermeldungenWirtschaftlichkeit_FrmWirtschaftlichkeit_017", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
