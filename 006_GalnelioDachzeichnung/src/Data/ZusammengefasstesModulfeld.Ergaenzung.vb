Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class ZusammengefasstesModulfeld

    Public Property Bemerkung As Object

End Class

End Namespace
