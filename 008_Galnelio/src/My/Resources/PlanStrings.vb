' Both shared properties read from the Resources module's ResourceManager with Resources.Culture.
' Setting that culture therefore switches both salutation texts together, and a missing entry
' returns Nothing.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Textschlüssel der Anreden (Galnelio.Typ.Anrede), Einträge PlanStrings_* in Resources.resx.
    ''' </summary>
    Friend NotInheritable Class PlanStrings

        Friend Shared ReadOnly Property allgemeinFrau() As String
            Get
                Return Resources.ResourceManager.GetString("PlanStrings_allgemeinFrau", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property allgemeinHerr() As String
            Get
                Return Resources.ResourceManager.GetString("PlanStrings_allgemeinHerr", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
