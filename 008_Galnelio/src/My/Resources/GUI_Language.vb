Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Texte der Renvotro-Oberfläche (Eintrag GUI_Language_* in Resources.resx, trägt seinen eigenen Namen).
    ''' </summary>
    Friend NotInheritable Class GUI_Language

        Friend Shared ReadOnly Property wuerdeZunaechstUndeutlich() As String
            Get
                Return Resources.ResourceManager.GetString("GUI_Language_wuerdeZunaechstUndeutlich", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
