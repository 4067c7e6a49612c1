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

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    Public Property KabelTyp As Global.Galnelio.Dachzeichnung.enumAnlegeArtDesKabels

    Public Property GestecktVon As Global.Galnelio.Dachzeichnung.enumFormDesKabels

End Class

End Namespace
