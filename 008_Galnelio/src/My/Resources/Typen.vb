Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Texte, mit denen die Typen (Galnelio.Typ.Anrede) einen Fehler auf die Konsole schreiben,
    ''' Einträge Typen_* in Resources.resx.
    ''' </summary>
    Friend NotInheritable Class Typen

        Friend Shared ReadOnly Property FEHLER() As String
            Get
                Return Resources.ResourceManager.GetString("Typen_FEHLER", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property ERROR_IN() As String
            Get
                Return Resources.ResourceManager.GetString("Typen_ERROR_IN", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
