Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class RafterPoint

    Public Sub initEntsprechendKontextMenü()
    End Sub

    Public Property IstAusgewaehlt As Boolean

    Public Property typ As Object

    Public Sub SetiId(ByVal p1 As Integer)
    End Sub

    Public Sub SetIsSelected(ByVal p1 As Boolean)
    End Sub

    Public Property ClipID As Object


End Class

End Namespace
