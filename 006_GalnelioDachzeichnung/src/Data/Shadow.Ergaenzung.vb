Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Shadow

    Public Property SchattenRegion As Object

    Public Property SolarElevation As Object

    Public Property HeightStart_m As Object

End Class

End Namespace
