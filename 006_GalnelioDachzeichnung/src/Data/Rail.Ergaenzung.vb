Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Rail

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Art As Global.Galnelio.Dachzeichnung.enumArtDerSchiene

    Public Property typ As Object

    Public Property GetiId As Integer

    Public Property GetIsSelected As Boolean

    Public Property Size As Object

    Public Property SchienenPosition As Object

End Class

End Namespace
