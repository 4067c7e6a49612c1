Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Buegel

    Public Property GetiId As Integer

    Public Property Richtung As Object

    Public Property Type As Object

End Class

End Namespace
