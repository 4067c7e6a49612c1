Imports Galnelio.Dachzeichnung.Controls

Namespace Global.Galnelio.Strangverschaltung

Partial Class StrangverschaltungsMatrix

    Public Sub hinzufügen(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object)
    End Sub

End Class

End Namespace
