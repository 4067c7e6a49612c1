Namespace Galnelio.Lizenz

    ''' <summary>
    ''' Die Umgebung, für die das Programm gebaut ist: dieses Programm ist das ausgelieferte
    ''' (Release).
    ''' </summary>
    Public NotInheritable Class capabilities

        Public Enum EnvironmentENUM
            Release
            Development
        End Enum

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property environment As EnvironmentENUM
            Get
                Return EnvironmentENUM.Release
            End Get
        End Property

    End Class

End Namespace
