Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Verblechung

    Public Property GetiId As Integer

    Public Property breitenfaktor As Object

    Public Property laengenfaktor As Object

End Class

End Namespace
