Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Kabel

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property AnlageArt As Global.Galnelio.Dachzeichnung.enumAnlegeArtDesKabels

    Public Property Form As Global.Galnelio.Dachzeichnung.enumFormDesKabels

    Public Property von As Object

    Public Property nach As Object

    Public Property typ As Object

    Public Property IstKabelPlazieren As Object

    Public Property GetiId As Integer

    Public Property KabelTyp As Global.Galnelio.Dachzeichnung.enumAnlegeArtDesKabels

    Public Property GestecktVon As Global.Galnelio.Dachzeichnung.enumFormDesKabels

End Class

End Namespace
