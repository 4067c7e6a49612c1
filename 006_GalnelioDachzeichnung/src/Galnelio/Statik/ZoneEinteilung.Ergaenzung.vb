Imports Galnelio.Dachzeichnung.Controls

Namespace Global.Galnelio.Statik

Partial Class ZoneEinteilung

    Public Property DoubleHalfWidth As Object

    Public Property DoubleWaste As Object

    Public Property GiebelBreite As Object

    Public Property WalmTH As Double

    Public Property EckbereichBreite As Object

    Public Property RandbereichTiefe As Object

    Public Property OrtgangBreite As Object

    Public Property OrtgangEckLaenge As Double

End Class

End Namespace
