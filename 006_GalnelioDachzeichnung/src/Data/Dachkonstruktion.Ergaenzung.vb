Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachkonstruktion

    Public Property Art As Global.Galnelio.Typ.Dachkonstruktion

End Class

End Namespace
