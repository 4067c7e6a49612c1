Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class RafterPoint

    Public Property IsSet As Boolean

    Public Property IsUsed As Boolean

    Public Property typ As Object

    Public Property GetIsSelected As Boolean

    Public Property GetiId As Integer

    Public Property IdHorizontal As Integer

    Public Property IdVertikal As Integer

End Class

End Namespace
