Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dehnungsfuge

    Public Function Copy() As Object
        Return Nothing
    End Function

End Class

End Namespace
