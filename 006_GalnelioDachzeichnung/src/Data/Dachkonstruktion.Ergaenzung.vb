Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachkonstruktion

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Art As Global.Galnelio.Typ.Dachkonstruktion

End Class

End Namespace
